/*
 * Resolves a ChallengeViewModel, shows ChallengeWindow modally with the given reason, and returns
 * true only when the dialog returns true and the view model reports Aceptado; the work is
 * synchronous and wrapped in a completed Task.
 */
using System;
using System.Threading.Tasks;
using MenuPeldarexShell.ViewModels;
using MenuPeldarexShell.Views;

namespace MenuPeldarexShell.Services
{
    public sealed class ChallengeService : IChallengeService
    {
        private readonly IServiceProvider _services;

        public ChallengeService(IServiceProvider services) => _services = services;

        public Task<bool> PedirYValidarAsync(string motivo)
        {
            var vm = (ChallengeViewModel)_services.GetService(typeof(ChallengeViewModel))!;
            var view = WindowOwnerHelper.ConOwnerSeguro(new ChallengeWindow(vm, motivo));
            var ok = view.ShowDialog() == true && vm.Aceptado;
            return Task.FromResult(ok);
        }
    }
}
