/*
 * Reads, saves and deletes contract-to-connection records on the remote clave_valor endpoints.
 * Listar fetches one record or all of them and decrypts the connection parts before returning.
 * Upsert validates a record, encrypts it in place and posts it. Delete removes a record by its
 * contract key. Listar, Upsert and Delete catch their errors and return the message through the
 * out parameter, alongside an empty list or false. Caller objects therefore hold plain values
 * after Listar and encrypted values after Upsert.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using Newtonsoft.Json;
using Peldarex.Api1.Autoservicio.Entidades;

namespace Peldarex.Api1.Autoservicio
{
    public class PeldarexInstancias
    {
        /// <summary>
        /// Obtener instancia por codigo contrato o obtener todas las existentes
        /// </summary>
        /// <param name="token"></param>
        /// <param name="errorMsj"></param>
        /// <param name="contrato"> codigo o clave contrato, cuyo resultado será una lista con 1 elemento. 
        /// Por defecto PELDAREX_TODOS, que entrega todas las existentes.</param>
        /// <returns></returns>
        public static List<InstanciaEntidad> Listar(string token, out string errorMsj, string contrato = "PELDAREX_TODOS")
        {
            // With PELDAREX_TODOS the service returns an array. With a single contract code it
            // returns one bare object.
            var urlRequest = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/clave_valor/listar/{contrato}";
            var respuesta = new List<InstanciaEntidad>();
            errorMsj = "";

            try
            {
                using (var httpClient = new HttpClient(new LoggingHandler(new WebRequestHandler())))
                {
                    httpClient.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("bearer", token);
                    var response = httpClient.GetAsync(urlRequest).GetAwaiter().GetResult();

                    if (response == null)
                        throw new Exception("Error. No se pudo conectar con el servidor.");

                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        var data = response.Content.ReadAsStringAsync().GetAwaiter().GetResult();

                        //tema de que se pidió una sola instancia y viene como diccionario
                        if (data.TrimStart().StartsWith("{"))
                            data = "[" + data + "]";

                        // For example, a single-contract reply {"Clave":"C1",...} was wrapped into
                        // [ ... ] above, so it deserializes as a one-element list just like the
                        // all-records reply.
                        respuesta = JsonConvert.DeserializeObject<List<InstanciaEntidad>>(data) ?? new List<InstanciaEntidad>();
                        // Deserialization has already run the Valor setter, which split each
                        // joined string into its four fields. Descifrar then decrypts those fields
                        // in place, and entries that fail DatosOk are left as received.
                        respuesta = respuesta.Descifrar();
                    }
                    else if (response.StatusCode == HttpStatusCode.Unauthorized)
                    {
                        throw new Exception("No autorizado.");
                    }
                    else if (response.StatusCode == HttpStatusCode.NoContent)
                    {
                        // Status 204 is checked after 200 and 401, so this reply gets its own
                        // message instead of the generic one.
                        throw new Exception("Instancia no encontrada o vacío.");
                    }

                    else
                        throw new Exception("Error interno del servidor");
                }
            }
            catch (Exception ex)
            {
                errorMsj = ex.InnerException?.Message ?? ex.Message;
            }

            return respuesta;
        }



        /// <summary>
        /// Guarda o actualiza instancia
        /// </summary>
        /// <param name="token"></param>
        /// <param name="errorMsg"></param>
        /// <param name="instancia"></param>
        /// <returns></returns>
        public static bool Upsert(string token, out string errorMsg, InstanciaEntidad instancia)
        {
            errorMsg = "";

            bool retorno = false;

            try
            {
                // Validation comes first, so invalid input fails with this message before any
                // request is built or any field is encrypted.
                if (!instancia.DatosOk())
                    throw new Exception("Error. Datos de entrada no validos.");

                using (var handler = new WebRequestHandler())
                {
                    using (var httpClient = new HttpClient(new LoggingHandler(handler)))
                    {
                        httpClient.DefaultRequestHeaders.Accept.Clear();
                        httpClient.DefaultRequestHeaders.Accept.Add(new System.Net.Http.Headers.MediaTypeWithQualityHeaderValue("*/*"));
                        httpClient.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Bearer", token);

                        /* se serializa lo que se envia */
                        var json = JsonConvert.SerializeObject(instancia.Cifrar(), Formatting.Indented);
                        // The body holds only Clave, Valor and Descripcion, and Valor is rebuilt
                        // from the four freshly encrypted fields because the separate fields are
                        // JsonIgnore'd. Cifrar has already changed instancia itself, so the
                        // caller's object stays encrypted, and passing it to Upsert again would
                        // encrypt it a second time.
                        var content = new StringContent(json, Encoding.UTF8, "application/json");
                        var urlReques = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/clave_valor/guardar";

                        var response = httpClient.PostAsync(urlReques, content).GetAwaiter().GetResult();
                        if (response == null)
                        {
                            throw new Exception("Error de conexión con el servidor.");
                        }
                        else if (response.IsSuccessStatusCode)
                        {
                            var resText = response.Content.ReadAsStringAsync().GetAwaiter().GetResult();
                            // A 2xx status counts only if the body parses as an int. A body of "1"
                            // gives true, while "OK" gives false with errorMsg still empty, so
                            // callers must check the return value and not just the message.
                            retorno = int.TryParse(resText, out int resInt); //si es que el resultado es un numero
                        }
                        else if (response.StatusCode == HttpStatusCode.Unauthorized)
                        {
                            throw new Exception("No autorizado.");
                        }
                        else
                            throw new Exception("Error desconocido en el servidor.");
                    }
                }
            }
            catch (Exception ex)
            {
                // Validation failures, connection errors and unexpected statuses all end here,
                // with retorno left false.
                errorMsg = ex.InnerException?.Message ?? ex.Message;
            }

            return retorno;
        }

        /// <summary>
        /// Guarda o actualiza instancia en contrato
        /// </summary> 
        [Obsolete]
        public static bool Upsert2(string token, out string msgError)
        {
            bool retorno = false;
            msgError = null;

            var webRequest = System.Net.WebRequest.Create($"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/clave_valor/guardar");
            webRequest.Method = "POST";

            var json = "{\"Clave\": \"PRUEBA8\",\"Valor\": \"PERSONA\",\"Descripcion\": \"TEST\"}";

            byte[] byteArray = Encoding.UTF8.GetBytes(json);
            webRequest.ContentType = "application/json;charset=utf-8";
            webRequest.ContentLength = byteArray.Length;

            webRequest.Headers.Add("Authorization", "Bearer " + token);

            // ContentLength is set before the stream is opened, and the full byte array is written
            // in one call. GetResponse throws a WebException for error statuses, and with no catch
            // here that exception reaches the caller.
            Stream dataStream = webRequest.GetRequestStream();
            dataStream.Write(byteArray, 0, byteArray.Length);
            dataStream.Close();

            WebResponse response = webRequest.GetResponse();
            Console.WriteLine(((HttpWebResponse)response).StatusDescription);

            dataStream = response.GetResponseStream();
            StreamReader reader = new StreamReader(dataStream);
            string responseFromServer = reader.ReadToEnd();
            Console.WriteLine(responseFromServer);
            reader.Close();
            dataStream.Close();
            response.Close();


            return retorno;
        }

        /// <summary>
        /// Elimina la instancia con el nombre del contrato
        /// </summary>
        /// <param name="token"></param>
        /// <param name="contrato"></param>
        /// <param name="msgError"></param>
        /// <returns></returns>
        public static bool Delete(string token, string contrato, out string msgError)
        {
            // msgError starts as null, not "" as in the other methods, and stays null on success.
            msgError = null;
            bool retorno = false;

            try
            {
                // This is a plain HttpClient without LoggingHandler, so delete calls are not
                // printed to the console.
                using (var http = new HttpClient())
                {
                    http.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Bearer", token);
                    var urlRequest = $"{Settings1.Default.BaseUrlApi1}/peldarex/autoservicio/clave_valor/eliminar/{contrato}";

                    //el clave valor viene con el CLAVE en url y nada más
                    var response = http.DeleteAsync(urlRequest).GetAwaiter().GetResult();

                    if (response == null)
                    {
                        throw new Exception("Error de conexión con el servidor.");
                    }
                    else if (response.IsSuccessStatusCode)
                    {
                        // Any 2xx status counts as deleted, and the body is not read.
                        retorno = true;
                    }
                    else if (response.StatusCode == HttpStatusCode.Unauthorized)
                    {
                        throw new Exception("Usuario no autorizado.");
                    }
                    else
                        throw new Exception("Error desconocido en el servidor.");

                }
            }
            catch (Exception ex)
            {
                msgError = ex.InnerException?.Message ?? ex.Message;
            }

            return retorno;
        }
    }
}
