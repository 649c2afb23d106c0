/*
 * Sits in an HttpClient handler chain and prints each request and response, headers and bodies, to
 * the console. It waits synchronously for the inner handler and returns its response unchanged.
 */
using System;
using System.Threading.Tasks;
using System.Net.Http;
using System.Threading;

namespace Peldarex.Api1.Autoservicio
{
    public class LoggingHandler : DelegatingHandler
    {
        public LoggingHandler(HttpMessageHandler innerHandler)
            : base(innerHandler)
        { }

        protected override async Task<HttpResponseMessage> SendAsync(HttpRequestMessage request, CancellationToken cancellationToken)
        {
            Console.WriteLine("Request:");

            var textoRequest = request.ToString();
            // The bearer token is the Authorization header's parameter, and every occurrence of it
            // in the printed request text is replaced with "***".
            var credencial = request.Headers.Authorization?.Parameter;
            if (!string.IsNullOrEmpty(credencial))
                textoRequest = textoRequest.Replace(credencial, "***");
            Console.WriteLine(textoRequest);
            if (request.Content != null)
            {
                Console.WriteLine(request.Content.ReadAsStringAsync().GetAwaiter().GetResult());
            }
            Console.WriteLine();

            HttpResponseMessage response = base.SendAsync(request, cancellationToken).GetAwaiter().GetResult();

            Console.WriteLine("Response:");
            Console.WriteLine(response.ToString());
            if (response.Content != null)
            {
                // ReadAsStringAsync buffers the content, so the caller can still read the body
                // after it is printed here.
                Console.WriteLine(response.Content.ReadAsStringAsync().GetAwaiter().GetResult());
            }
            Console.WriteLine();

            return await Task.FromResult(response);
        }
    }
}
