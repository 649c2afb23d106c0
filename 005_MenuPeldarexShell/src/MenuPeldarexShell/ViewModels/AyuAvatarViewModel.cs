/*
 * Builds four avatar catalogs once, in the constructor: illustrated images, superheroes, HD
 * portraits, and coloured initial-letter badges. Each image entry gets an Indice from a
 * per-catalog offset and a pack URI to a PNG resource. Seleccionar records the chosen avatar and
 * marks the dialog as accepted. The four Modo flags are kept mutually exclusive by their change
 * hooks, so the view can bind each one to a toggle.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using MenuPeldarexShell.Models;
using System.Collections.ObjectModel;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class AyuAvatarViewModel : ObservableObject
{
    public ObservableCollection<AvatarPredefinido> Avatares { get; } = [];

    // Catálogo separado de superhéroes (archivos con prefijo "superhero-NNN")
    public ObservableCollection<AvatarPredefinido> AvataresSuperheroes { get; } = [];
    public ObservableCollection<AvatarPredefinido> AvataresHD { get; } = [];
    public ObservableCollection<AvatarPredefinido> AvataresInicial { get; } = [];

    [ObservableProperty] private AvatarPredefinido? _seleccionado;
    [ObservableProperty] private bool _aceptado;
    [ObservableProperty] private bool _avatarPrincipal;

    // Modo de visualización de la colección: ilustrados (default), superhéroes, HD o inicial.
    [ObservableProperty] private bool _modoSuperheroes = false;
    [ObservableProperty] private bool _modoHD = false;
    [ObservableProperty] private bool _modoIniciales = false;
    [ObservableProperty] private bool _modoIlustrados = true;

    /// <summary>
    /// Overwritten in the constructor; badges copy this value when they are built, so changing it
    /// later does not update them.
    /// </summary>
    [ObservableProperty] private string _inicial = "U";

    public AyuAvatarViewModel(SesionUsuario sesion)
    {
        // Falls back from NombreCompleto to Login and then to "U"; a null session also yields "U".
        var nombre = string.IsNullOrWhiteSpace(sesion?.NombreCompleto)
            ? (sesion?.Login ?? "U")
            : sesion.NombreCompleto;
        // Takes the first non-blank character in upper case, e.g. "  maría" gives "M"; a
        // whitespace-only Login still ends in "U".
        Inicial = nombre.Trim().Length > 0 ? nombre.Trim()[0].ToString().ToUpperInvariant() : "U";

        var archivosIsotipos = new[]
        {
            "001-ordenanza","003-hip-hop","011-hombre","012-mujer","013-mujer-1","014-hombre-1","015-mujer-2",
            "016-hombre-2","017-hombre-3","018-chica","019-hombre-4","020-hombre-5","021-hombre-6",
            "022-hombre-7","023-chico","024-chico-1","025-chica-1",
        };
        // Offset 0 gives these 17 entries Indice 1 to 17.
        AgregarPngs(Avatares, archivosIsotipos, "Assets/avatares", 0);

        // Superhéroes ilustrados de la carpeta general; se agregan al final del catálogo de superhéroes.
        var archivosSuperheroesIlustrados = new[]
        {
            "001-superheroe","002-villano","003-superheroe-1","004-superheroe","005-superheroe-1","006-superheroe-2",
            "007-superheroe-3","008-villano","009-superheroe-4","009-superheroe-41","010-villano-1","002-hombre-arana",
        };

        // Superhéroes: archivos "superhero-NNN" del 1 al 100 sin los excluidos. Los marcados para ir
        // al final se agregan después del resto, manteniendo el orden numérico dentro de cada grupo.
        var excluidosCritter = new HashSet<int> { 67, 68, 69, 70, 71, 73, 74, 75, 77, 78, 79, 81, 82, 83, 84, 85, 86, 87, 89, 94 };
        // With the exclusions applied, the order starts 1, 2, 3, 5, 7, 8, 9, 12 and then continues
        // with the trailing group 4, 6, 10, 11, and so on.
        var enFinal = new HashSet<int> { 4, 6, 10, 11, 14, 16, 17, 19, 23, 25, 28, 29, 30, 31, 33, 35, 37, 39, 42, 43, 44, 45, 47, 49, 53, 54, 57, 59, 60, 65, 66, 72, 76, 80, 88, 90, 91, 92, 93, 96, 97, 98, 99, 100 };
        // Removing the 20 excluded numbers leaves 80 values.
        var ordenados = Enumerable.Range(1, 100).Where(n => !excluidosCritter.Contains(n)).ToList();
        // D3 pads to three digits, so 7 becomes "superhero-007".
        var sec = ordenados
            .Where(n => !enFinal.Contains(n)).Concat(ordenados.Where(n => enFinal.Contains(n)))
            .Select(n => $"superhero-{n:D3}").ToArray();
        // The 80 files take Indice 101 to 180.
        AgregarPngs(AvataresSuperheroes, sec, "Assets/avatares-superheroes", 100);

        // Offset 0 numbers these 12 from 1, the same range as the illustrated catalog.
        AgregarPngs(AvataresSuperheroes, archivosSuperheroesIlustrados, "Assets/avatares", 0);

        var archivosHD = new[]
        {
            "001-aaron","002-alex","003-bella","004-carlos","005-diego","006-elena","007-felix","008-gabriel",
            "009-helena","010-ivan","011-julia","012-kai","013-lucia","014-mateo","015-nora","016-oscar",
            "017-paula","018-quinn","019-rocio","020-samuel","021-tomas","022-ursula","023-vicente","024-wanda",
            "025-ximena","026-yago","027-zoe","028-bruno","029-camilo","030-alremex",
        };
        // The 30 HD files take Indice 201 to 230.
        AgregarPngs(AvataresHD, archivosHD, "Assets/avatares-hd", 200);

        var coloresInicial = new[] { "#0F7B8C","#C03A2B","#E67E22","#16A085","#9B59B6","#3498DB","#2C3E50","#27AE60","#E91E63","#34495E","#F39C12","#8E44AD" };
        for (var i = 0; i < coloresInicial.Length; i++)
        {
            // Indice is 300 + i without the +1, giving 300 to 311. The empty ImagenPath means the
            // badge is drawn from Color and Inicial.
            AvataresInicial.Add(new AvatarPredefinido
            {
                Indice = 300 + i,
                Nombre = $"Inicial {Inicial} ({coloresInicial[i]})",
                Color = coloresInicial[i],
                Inicial = Inicial,
                ImagenPath = ""
            });
        }
    }

    /// <summary>
    /// Appends one entry per file name, with Indice = offsetIndice + i + 1, and builds a pack URI
    /// for a resource compiled into the application.
    /// </summary>
    private static void AgregarPngs(ObservableCollection<AvatarPredefinido> destino,
                                     string[] archivos, string carpetaResource, int offsetIndice)
    {
        for (var i = 0; i < archivos.Length; i++)
            destino.Add(new AvatarPredefinido
            {
                Indice = offsetIndice + i + 1,
                Nombre = archivos[i],
                ImagenPath = $"pack://application:,,,/{carpetaResource}/{archivos[i]}.png"
            });
    }

    /// <summary>
    /// Setting Aceptado tells the bound view that a choice was made.
    /// </summary>
    public void Seleccionar(AvatarPredefinido a)
    {
        Seleccionado = a;
        Aceptado = true;
    }

    /// <summary>
    /// Only turning a mode on clears the others. Turning one off changes nothing, so all four can
    /// be false. The false assignments hit the other hooks, which do nothing for false, so the
    /// calls do not loop.
    /// </summary>
    partial void OnModoIlustradosChanged(bool value) { if (value) { ModoSuperheroes = false; ModoHD = false; ModoIniciales = false; } }
    partial void OnModoSuperheroesChanged(bool value) { if (value) { ModoIlustrados = false; ModoHD = false; ModoIniciales = false; } }
    partial void OnModoHDChanged(bool value) { if (value) { ModoIlustrados = false; ModoSuperheroes = false; ModoIniciales = false; } }
    partial void OnModoInicialesChanged(bool value) { if (value) { ModoIlustrados = false; ModoSuperheroes = false; ModoHD = false; } }
}
