/*
 * Installs or updates one business module named on the command line and shows the download
 * progress in a window. The constructor first builds the module tables and loads the installed
 * Windows Installer products into them. For a three-part argument of module code, version and ACT
 * or INS, it then silently uninstalls the current product by its GUID, builds the MSI download
 * address for that version, and hands that address to a ClsInstalador whose Progreso event drives
 * BarraModulo. The download, the msiexec launch and the application shutdown happen later inside
 * ClsInstalador, after the constructor has returned.
 */
#pragma warning disable CS1591
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;


namespace IxmeRex
{
    public partial class ActualizarModulo : Window
    {
        #region Diccionarios Globales
        
/// <summary>
/// Filled by CargarDiccionarios_GUID_Ver with module code to Windows Installer product code, for
/// each registered product whose name matches a dicModulos value. The module branches pass this
/// code to ClsMetodos.Desintalar.
/// </summary>
public Dictionary<string, string> dicAplicacionesGuid = new Dictionary<string, string>();      // MODULO, GUID
/// <summary>
/// Module code to the MSI VersionString. Whether a key is present here is what dicAplicacionesVer2
/// uses to decide if a module is installed.
/// </summary>
public Dictionary<string, string> dicAplicacionesVer = new Dictionary<string, string>();       // MODULO, VERSION
/// <summary>
/// Rebuilt on every load. Installed modules map their code to the file version of their exe, and
/// modules that are not installed map their display name to "N/Inst.".
/// </summary>
public Dictionary<string, string> dicAplicacionesVer2 = new Dictionary<string, string>();      // MODULO, VERSION
            
/// <summary>
/// A product is recognised only when its ProductName equals one of these values character for
/// character.
/// </summary>
public Dictionary<string, string> dicModulos = new Dictionary<string, string>();               // DIC PARA LEER MANUALMENTE LOS MODULOS, BUSCAR EN KEY EL MODULO Y DEVUELVE EL TEXTO A BUSCAR EN EL REGISTRO
/// <summary>
/// Fixed exe paths, read only for modules that the installer registry lists as installed.
/// </summary>
public Dictionary<string, string> dicDirectorios = new Dictionary<string, string>();           // MODULO, RUTA EXE
public Dictionary<string, string> dicDirectoriosFTP = new Dictionary<string, string>();        // MODULO, ACCESO FTP DE INSTALADOR
        #endregion Diccionarios Globales

        /// <summary>
        /// As a field initializer this runs before the constructor body, so argumento is ready when
        /// the branches read it. LeerArgumentos splits on "&amp;&amp;&amp;", so
        /// "CON&amp;&amp;&amp;2.1.0&amp;&amp;&amp;ACT" gives three parts.
        /// </summary>
        string[] argumento = ClsMetodos.LeerArgumentos(Microsoft.VisualBasic.Interaction.Command());
        public ActualizarModulo()
        {
            InitializeComponent();

            // Must run before the next call. CargarDiccionarios_GUID_Ver matches products against
            // dicModulos values, so with an empty dicModulos nothing would match and every
            // Desintalar call would get an empty GUID.
            InicializarDiccionarios();
            CargarDiccionarios_GUID_Ver(); // Estos son indispensabels



            string modulo = argumento[0];
            // Missing parts default to an empty string instead of indexing past the array, so with
            // only "CON" both version and tipo are empty.
            string version = argumento.Length > 1 ? argumento[1] : "";
            string tipo = argumento.Length > 2 ? argumento[2] : ""; // ACT o INS (Actualizar o Instalar)                                


            // Only an exact three-part argument starts any work. The module codes are distinct, so
            // at most one block below runs, and an unknown code runs none.
            if (argumento.Length == 3) //ACA INICIA SI VIENE COMPLETO EL ARGUMENTO
            {
                

                //CONTABILIDAD
                if (modulo == "CON")
                {
                    // Any tipo other than "INS", including "ACT" or an empty one, is shown as an
                    // update. The version text is appended exactly as given.
                    if (tipo == "INS") { LblTitulo.Content = "INSTALANDO CONTABILIDAD V" + version; }
                    else { LblTitulo.Content = "ACTUALIZANDO CONTABILIDAD V" + version; }

                    // Removes the installed product before downloading. An unregistered module
                    // yields an empty GUID that matches no product, so Desintalar returns quietly
                    // because the flag is false. Otherwise Desintalar waits for msiexec to exit,
                    // which means the constructor blocks until the uninstall ends.
                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("CON", ref dicAplicacionesGuid, ""), false);

                    ClsInstalador Instalador_objt = null;                    
                    var ftpurl = "http://descargas.example/Instaladores";
                    // The address is the installer base, then the module folder, the requested
                    // version and the MSI name. For example, version 2.1.0 gives
                    // .../Contabilidad/2.1.0/Instalador Contabilidad.msi. A version that is not
                    // present there makes UrlValido fail, and the install stops.
                    Instalador_objt = new ClsInstalador(ftpurl + "/Contabilidad/" + version + "/Instalador Contabilidad.msi"); // de acá se descarga el archivo
                    
                    BarraModulo.Visibility = Visibility.Visible;
                    // Subscribed before IniciarInstalacion so that no report from the background
                    // download is missed. Each report carries the bytes received so far and the
                    // total length.
                    Instalador_objt.Progreso += new ClsInstalador.miFirma(Progreso); //suscribir evento                    
                    
                    // Returns once the download has been handed to a BackgroundWorker. On success,
                    // ClsInstalador starts msiexec and, because the command line has three parts,
                    // shuts the application down.
                    Instalador_objt.IniciarInstalacion();
                    
                }
                //FINANZAS
                if (modulo == "FIN")
                {
                    // Same sequence as the CON block, using FIN for the GUID lookup and the
                    // Finanzas folder and MSI name.
                    if (tipo == "INS") { LblTitulo.Content = "INSTALANDO FINANZAS V" + version; }
                    else { LblTitulo.Content = "ACTUALIZANDO FINANZAS V" + version; }

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("FIN", ref dicAplicacionesGuid, ""), false);

                    ClsInstalador Instalador_objt = null;                    
                    var ftpurl = "http://descargas.example/Instaladores";
                    Instalador_objt = new ClsInstalador(ftpurl + "/Finanzas/" + version + "/Instalador Finanzas.msi"); // de acá se descarga el archivo
                    
                    BarraModulo.Visibility = Visibility.Visible;
                    Instalador_objt.Progreso += new ClsInstalador.miFirma(Progreso); //suscribir evento
                    
                    Instalador_objt.IniciarInstalacion();
                    
                }
                //RECURSOS HUMANOS
                if (modulo == "REM")
                {
                    // The title and folder say Remuneraciones, but the installed product is found
                    // through the "Recursos Humanos" value stored under REM in dicModulos.
                    if (tipo == "INS") { LblTitulo.Content = "INSTALANDO REMUNERACIONES V" + version; }
                    else { LblTitulo.Content = "ACTUALIZANDO REMUNERACIONES V" + version; }

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("REM", ref dicAplicacionesGuid, ""), false);

                    ClsInstalador Instalador_objt = null;                    
                    var ftpurl = "http://descargas.example/Instaladores";
                    Instalador_objt = new ClsInstalador(ftpurl + "/Remuneraciones/" + version + "/Instalador Remuneraciones.msi"); // de acá se descarga el archivo
                    
                    BarraModulo.Visibility = Visibility.Visible;
                    Instalador_objt.Progreso += new ClsInstalador.miFirma(Progreso); //suscribir evento
                    
                    Instalador_objt.IniciarInstalacion();
                    
                }
                //VENTAS Y DISTRIBUCION
                if (modulo == "VEN")
                {
                    // The folder and MSI name contain spaces and are concatenated as written.
                    if (tipo == "INS") { LblTitulo.Content = "INSTALANDO VENTAS V" + version; }
                    else { LblTitulo.Content = "ACTUALIZANDO VENTAS V" + version; }

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("VEN", ref dicAplicacionesGuid, ""), false);

                    ClsInstalador Instalador_objt = null;                    
                    var ftpurl = "http://descargas.example/Instaladores";
                    Instalador_objt = new ClsInstalador(ftpurl + "/Ventas y Distribucion/" + version + "/Instalador Ventas y Distribucion.msi"); // de acá se descarga el archivo
                    
                    BarraModulo.Visibility = Visibility.Visible;
                    Instalador_objt.Progreso += new ClsInstalador.miFirma(Progreso); //suscribir evento
                    
                    Instalador_objt.IniciarInstalacion();
                    
                }
                //ABASTECIMIENTO E INVENTARIO
                if (modulo == "INV")
                {
                    // Same sequence as the CON block, using INV and the Abastecimiento e
                    // Inventario folder.
                    if (tipo == "INS") { LblTitulo.Content = "INSTALANDO INVENTARIOS V" + version; }
                    else { LblTitulo.Content = "ACTUALIZANDO INVENTARIOS V" + version; }
                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("INV", ref dicAplicacionesGuid, ""), false);

                    ClsInstalador Instalador_objt = null;                    
                    var ftpurl = "http://descargas.example/Instaladores";
                    Instalador_objt = new ClsInstalador(ftpurl + "/Abastecimiento e Inventario/" + version + "/Instalador Abastecimiento e Inventario.msi"); // de acá se descarga el archivo
                    
                    BarraModulo.Visibility = Visibility.Visible;
                    Instalador_objt.Progreso += new ClsInstalador.miFirma(Progreso); //suscribir evento
                    
                    Instalador_objt.IniciarInstalacion();
                    
                }

                //PRODUCCION
                if (modulo == "PRO")
                {
                    // The title has an accent, but the folder and file name do not.
                    if (tipo == "INS") { LblTitulo.Content = "INSTALANDO PRODUCCIÓN V" + version; }
                    else { LblTitulo.Content = "ACTUALIZANDO PRODUCCIÓN V" + version; }
                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("PRO", ref dicAplicacionesGuid, ""), false);

                    ClsInstalador Instalador_objt = null;                    
                    var ftpurl = "http://descargas.example/Instaladores";
                    Instalador_objt = new ClsInstalador(ftpurl + "/Produccion/" + version + "/Instalador Produccion.msi"); // de acá se descarga el archivo
                    
                    BarraModulo.Visibility = Visibility.Visible;
                    Instalador_objt.Progreso += new ClsInstalador.miFirma(Progreso); //suscribir evento
                    
                    Instalador_objt.IniciarInstalacion();
                    
                }

                //POSTVENTA
                if (modulo == "PVE")
                {
                    // Same sequence as the CON block, using PVE and the Postventa folder.
                    if (tipo == "INS") { LblTitulo.Content = "INSTALANDO POSTVENTA V" + version; }
                    else { LblTitulo.Content = "ACTUALIZANDO POSTVENTA V" + version; }
                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("PVE", ref dicAplicacionesGuid, ""), false);

                    ClsInstalador Instalador_objt = null;                    
                    var ftpurl = "http://descargas.example/Instaladores";
                    Instalador_objt = new ClsInstalador(ftpurl + "/Postventa/" + version + "/Instalador Postventa.msi"); // de acá se descarga el archivo
                    
                    BarraModulo.Visibility = Visibility.Visible;
                    Instalador_objt.Progreso += new ClsInstalador.miFirma(Progreso); //suscribir evento
                    
                    Instalador_objt.IniciarInstalacion();
                    
                }

                //SERVICIOS
                if (modulo == "SER")
                {
                    // Same sequence as the CON block, using SER and the Servicios folder.
                    if (tipo == "INS") { LblTitulo.Content = "INSTALANDO SERVICIOS V" + version; }
                    else { LblTitulo.Content = "ACTUALIZANDO SERVICIOS V" + version; }
                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("SER", ref dicAplicacionesGuid, ""), false);

                    ClsInstalador Instalador_objt = null;                    
                    var ftpurl = "http://descargas.example/Instaladores";
                    Instalador_objt = new ClsInstalador(ftpurl + "/Servicios/" + version + "/Instalador Servicios.msi"); // de acá se descarga el archivo
                    
                    BarraModulo.Visibility = Visibility.Visible;
                    Instalador_objt.Progreso += new ClsInstalador.miFirma(Progreso); //suscribir evento
                    
                    Instalador_objt.IniciarInstalacion();
                    
                }

                //APROBACIONES
                if (modulo == "APB")
                {
                    // Same sequence as the CON block, using APB and the Aprobaciones folder.
                    if (tipo == "INS") { LblTitulo.Content = "INSTALANDO APROBACIONES V" + version; }
                    else { LblTitulo.Content = "ACTUALIZANDO APROBACIONES V" + version; }
                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("APB", ref dicAplicacionesGuid, ""), false);

                    ClsInstalador Instalador_objt = null;                    
                    var ftpurl = "http://descargas.example/Instaladores";
                    Instalador_objt = new ClsInstalador(ftpurl + "/Aprobaciones/" + version + "/Instalador Aprobaciones.msi"); // de acá se descarga el archivo
                    
                    BarraModulo.Visibility = Visibility.Visible;
                    Instalador_objt.Progreso += new ClsInstalador.miFirma(Progreso); //suscribir evento
                    
                    Instalador_objt.IniciarInstalacion();
                    
                }



            }//ACA TERMINA SI VIENE COMPLETO EL ARGUMENTO
        }



        #region Funcion main para diccionarios y rutas
        //Estas son muy importantes para que las validaciones
        private void InicializarDiccionarios()
        {
            // Add throws on a repeated key, so this method can run only once per instance.
            dicModulos.Add("CON", "Contabilidad");
            dicModulos.Add("FIN", "Finanzas");
            dicModulos.Add("REM", "Recursos Humanos");
            dicModulos.Add("VEN", "Ventas y Distribucion");
            dicModulos.Add("INV", "Abastecimiento e Inventario");
            dicModulos.Add("PRO", "Produccion");
            dicModulos.Add("PVE", "PostVenta");
            dicModulos.Add("SER", "Servicios");
            dicModulos.Add("APB", "Aprobaciones");


            // A missing or unreadable exe at one of these paths makes that module read as
            // "N/Inst." in dicAplicacionesVer2, even when the installer has it registered.
            dicDirectorios.Add("CON", @"C:\Program Files (x86)\Alremex\Contabilidad\Contabilidad.exe");
            dicDirectorios.Add("FIN", @"C:\Program Files (x86)\Alremex\Finanzas\Finanzas.exe");
            dicDirectorios.Add("REM", @"C:\Program Files (x86)\Alremex\Remuneraciones\Recursos Humanos.exe");
            dicDirectorios.Add("VEN", @"C:\Program Files (x86)\Alremex\Ventas y Distribución\Ventas y Distribucion.exe");
            dicDirectorios.Add("INV", @"C:\Program Files (x86)\Alremex\Abastecimiento e Inventario\Abastecimiento e Inventario.exe");
            dicDirectorios.Add("PRO", @"C:\Program Files (x86)\Alremex\Produccion\Produccion.exe");
            dicDirectorios.Add("PVE", @"C:\Program Files (x86)\Alremex\PostVenta\Sistema PostVenta.exe");
            dicDirectorios.Add("SER", @"C:\Program Files (x86)\Alremex\Servicios\Servicios.exe");
            dicDirectorios.Add("APB", @"C:\Program Files (x86)\Alremex\Aprobaciones\Aprobaciones.exe");

            // estas rutas no son exactas debe existir previo a los números de versiones
            dicDirectoriosFTP.Add("CON", "http://descargas.example/Instaladores/Contabilidad");
            dicDirectoriosFTP.Add("FIN", "http://descargas.example/Instaladores/Finanzas");
            dicDirectoriosFTP.Add("REM", "http://descargas.example/Instaladores/Remuneraciones");
            dicDirectoriosFTP.Add("VEN", "http://descargas.example/Instaladores/Ventas y Distribucion");
            dicDirectoriosFTP.Add("INV", "http://descargas.example/Instaladores/Abastecimiento e Inventario");
            dicDirectoriosFTP.Add("PRO", "http://descargas.example/Instaladores/Produccion");
            dicDirectoriosFTP.Add("PVE", "http://descargas.example/Instaladores/Postventa");
            dicDirectoriosFTP.Add("SER", "http://descargas.example/Instaladores/Servicios");
            dicDirectoriosFTP.Add("APB", "http://descargas.example/Instaladores/Aprobaciones");

        }
        public void CargarDiccionarios_GUID_Ver()
        {
            // Clearing first lets the method be called again to refresh. Without it, the Add calls
            // below would throw on keys left from the earlier pass.
            dicAplicacionesGuid.Clear();
            dicAplicacionesVer.Clear();
            // The Windows Installer automation object. Its Products list holds the product code of
            // each installed MSI product.
            WindowsInstaller.Installer installer = new WindowsInstaller.Installer();

            WindowsInstaller.StringList productCodeList = installer.Products;

            foreach (string productCode in productCodeList)
            {
                try
                {
                    // Both properties are read for every product. A product that fails these reads
                    // is skipped by the empty catch below.
                    string currName = installer.get_ProductInfo(productCode, "ProductName");
                    string versionNumber = installer.get_ProductInfo(productCode, "VersionString");
                    
                    // Verificar si el nombre actual está en mi diccionario
                    if (dicModulos.ContainsValue(currName))
                    {                                     
                        string claveModulos = dicModulos.ObtenerClave<string, string>(currName);
                        // A second product with the same name makes this Add throw, and the catch
                        // absorbs it. Because the throw comes before the version Add, the first
                        // product listed keeps both its GUID and its version.
                        dicAplicacionesGuid.Add(claveModulos, productCode);
                        // Yields the same code as claveModulos, because ContainsValue has already
                        // guaranteed a match.
                        dicAplicacionesVer.Add(dicModulos.FirstOrDefault(x => x.Value == currName).Key, versionNumber);
                    }                    
                }
                catch (Exception ex)
                {
                }
            }

            // Filled from scratch after the GUID pass, because it depends on the keys in
            // dicAplicacionesVer.
            dicAplicacionesVer2.Clear();
            foreach (var item in dicModulos)
            {
                string key = item.Key;
                // A code missing from dicAplicacionesVer returns the default "N/Inst.", which
                // marks the module as not installed.
                if (ClsMetodos.LeerClaveDiccionario(key, ref dicAplicacionesVer, "N/Inst.") == "N/Inst.") //SI NO EXISTE LA CLAVE ES POR QUE NO ESTA INSTALADO
                {
                    // This entry is keyed by the display name, e.g. "Finanzas" rather than "FIN".
                    dicAplicacionesVer2.Add(item.Value, "N/Inst.");
                }
                else
                {
                    var ruta = dicDirectorios[key];
                    var versionNumber = ClsMetodos.ObtenerVersionesInstaladas(ruta);
                    dicAplicacionesVer2.Add(key, versionNumber);
                }
            }

        }
        #endregion Funcion main para diccionarios y rutas



        #region Evento para actualizar barra de progreso
        /// <summary>
        /// Raised through the worker's ProgressChanged, which runs on the thread that started the
        /// worker, so BarraModulo can be set here. Values are in bytes: with a 2,000,000-byte MSI,
        /// the first 65,536-byte chunk gives Value 65536 and Maximum 2000000.
        /// </summary>
        private void Progreso(object sender, Parametros e)
        {
            BarraModulo.Value = e.ValorActual;
            BarraModulo.Maximum = Convert.ToInt32(e.MaxValor);
        }
        #endregion Evento para actualizar barra de progreso
    }
}
#pragma warning restore CS1591
