/*
 * Runs a WPF window that tracks nine business modules and installs or replaces their MSI packages.
 * Each module has a three-letter key, and every dictionary in the window uses the same keys. For
 * each module the window shows three versions side by side: the one stored in the company
 * database, the one of the installed executable found through Windows Installer, and the ones
 * scraped from a download server's listing page. The constructor needs exactly four command-line
 * arguments, fills the dictionaries and does a first refresh; after that a five-second timer
 * refreshes installed and server versions and button states. The per-module buttons uninstall the
 * current product by its product code, then start a ClsInstalador on a URL built from the server
 * folder, a version and the package name.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Data;
using System.Windows.Threading;
using WindowsInstaller;
using System.Windows.Controls.Primitives;
using System.Security.Cryptography;
using System.Runtime.Serialization.Json;
using Microsoft.Win32;
namespace IxmeRex
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {

        /// <summary>
        /// Nested Application subclass. Its startup handler creates a MainWindow and shows it, so
        /// the constructor logic below runs at that point.
        /// </summary>
        public class App : Application
        {
            private void App_Startup(object sender, StartupEventArgs e)
            {
                MainWindow mainWindow = new MainWindow();
                mainWindow.Show();
            }
        }

        /// <summary>
        /// miBD is the database helper for the whole window. The constructor loads the command-line
        /// arguments into it before any query, and it also supplies the server name and company rut
        /// shown in the header.
        /// </summary>
        private ClsDocIni miIni = new ClsDocIni();
        private ClsConexion miBD = new ClsConexion();
        private EncDec.Clase_EncDec objoctEncDec = new EncDec.Clase_EncDec();
        int marca = 1;

        /// <summary>
        /// Module key to Windows Installer product code. It is rebuilt on every refresh and read by
        /// every uninstall call, so an uninstall uses the product code found at the last refresh.
        /// </summary>
        public Dictionary<string, string> dicAplicacionesGuid = new Dictionary<string, string>();
        /// <summary>
        /// Module key to the MSI VersionString. It only serves to decide whether a module counts as
        /// installed; the version shown comes from dicAplicacionesVer2.
        /// </summary>
        public Dictionary<string, string> dicAplicacionesVer = new Dictionary<string, string>();
        /// <summary>
        /// Version text shown in the "installed" labels. It is filled from the executable file of
        /// each installed module, or with "N/Inst." otherwise.
        /// </summary>
        public Dictionary<string, string> dicAplicacionesVer2 = new Dictionary<string, string>();
        /// <summary>
        /// Module key to the ProductName as registered in Windows Installer. The values must match
        /// the registered names exactly, because installed products are matched against them by
        /// value.
        /// </summary>
        public Dictionary<string, string> dicModulos = new Dictionary<string, string>();
        public Dictionary<string, string> dicDirectorios = new Dictionary<string, string>();
        /// <summary>
        /// Module key to the listing page on the download server that is scraped for version
        /// numbers.
        /// </summary>
        public Dictionary<string, string> dicDirectoriosFTP = new Dictionary<string, string>();
        /// <summary>
        /// Module key to the versions found on that page, in page order.
        /// CargaDiccionarioVersionesFTP replaces a list object instead of changing it, so a combo
        /// bound to the old list keeps it until MostrarVersionesFTP rebinds it.
        /// </summary>
        public Dictionary<string, List<string>> dicVersionesFTP = new Dictionary<string, List<string>>();
        /// <summary>
        /// Combos and labels keyed like the other dictionaries, so the server-version refresh can
        /// loop over modules instead of naming each control.
        /// </summary>
        public Dictionary<string, ComboBox> dicComboVersiones = new Dictionary<string, ComboBox>();
        public Dictionary<string, Label> dicLabelFTP = new Dictionary<string, Label>();

        public System.Windows.Forms.NotifyIcon notifyIcon = new System.Windows.Forms.NotifyIcon();
        Grid gridArrastre = new Grid();
        /// <summary>
        /// Refresh timer. A DispatcherTimer raises Tick on the UI thread, so the handler can set
        /// control properties directly.
        /// </summary>
        DispatcherTimer dispatcherTimer = new DispatcherTimer();

        /// <summary>
        /// Field initializer, so it runs before the constructor body. It splits the raw command
        /// line returned by Microsoft.VisualBasic.Interaction.Command.
        /// </summary>
        public string[] argumentos = ClsMetodos.LeerArgumentos(Microsoft.VisualBasic.Interaction.Command());
        public MainWindow()
        {
            // Without exactly four arguments, the ActualizarModulo dialog is shown modally and the
            // window closes. It returns before InitializeComponent, so none of the named controls,
            // dictionaries or the timer are ever set up.
            if (argumentos.Length != 4)
            {
                ActualizarModulo actualizar = new ActualizarModulo();
                actualizar.ShowDialog();
                this.Close();
                return;
            }
            InitializeComponent();

            if (argumentos.Length == 4)
            {
                miBD.CargarArgumentos(argumentos);
            }

            // Both header queries put RutNumerico into the SQL text, so only digits from the rut
            // reach the WHERE clause. The instance label reads as "server / rut-dv".
            this.LblEmpresa.Content = miBD.ObtenerValor($"SELECT empresa FROM PELDAREX.dbo.Empresas WHERE rut = {RutNumerico()}");
            this.LbInstancia.Content = $"{miBD.mi_Servidor} / {miBD.rutempresa}-{miBD.ObtenerValor($"SELECT dv FROM PELDAREX.dbo.Empresas WHERE rut = {RutNumerico()}")}";

            // Must run after InitializeComponent, because it stores references to the combos and
            // labels. It must also run before the first refresh, because the refresh methods loop
            // over these dictionaries. It uses Add, so a second call would throw on duplicate
            // keys.
            InicializarDiccionarios();

            MostrarVersionesInstaladas(2);
            // CargaDiccionarioVersionesFTP is async void and returns at its first await. The lists
            // are therefore still empty here, and the combos are filled by a later timer tick.
            MostrarVersionesFTP();
            // The database versions are read only here and from btnCargarVer_Click; the timer
            // never refreshes them.
            MostrarVersionesSQL();

            notifyIcon.Icon = Properties.Resources.logo;
            notifyIcon.Visible = true;

            this.dispatcherTimer.Tick += new EventHandler(dispatcherTimer_Tick);
            // new TimeSpan(0, 0, 5) is hours, minutes, seconds, so the timer ticks every five
            // seconds.
            dispatcherTimer.Interval = new TimeSpan(0, 0, 5);
            dispatcherTimer.Start();

            // Runs after the installed labels are set, because it reads their text. The timer does
            // not call it again, so the "Instalar"/"Actualizar" choice is made once per window.
            ContentBoton();
        }

        /// <summary>
        /// Deja solo los digitos del rut para usarlo en las consultas
        /// </summary>
        private string RutNumerico()
        {
            // A null rut is treated as empty. Non-digit characters are dropped, for example
            // "12.345.678" gives "12345678".
            return new string((miBD.rutempresa ?? "").Where(char.IsDigit).ToArray());
        }

        /// <summary>
        /// For each of the nine modules, the button reads "Instalar" when the installed label is
        /// exactly "N/Inst." and "Actualizar" otherwise. The click handlers read this text back:
        /// only "Actualizar" triggers the extra uninstall with the flag true.
        /// </summary>
        private void ContentBoton()
        {
            if ((string)this.LblInstaladoCon.Content == "N/Inst.")
            {
                this.BtnActContabilidad.Content = "Instalar";
            }
            else
            {
                this.BtnActContabilidad.Content = "Actualizar";
            }

            if ((string)this.LblInstaladoFin.Content == "N/Inst.")
            {
                this.BtnActFinanzas.Content = "Instalar";
            }
            else
            {
                this.BtnActFinanzas.Content = "Actualizar";
            }

            if ((string)this.LblInstaladoRem.Content == "N/Inst.")
            {
                this.BtnActRrhh.Content = "Instalar";
            }
            else
            {
                this.BtnActRrhh.Content = "Actualizar";
            }

            if ((string)this.LblInstaladoVen.Content == "N/Inst.")
            {
                this.BtnActVentas.Content = "Instalar";
            }
            else
            {
                this.BtnActVentas.Content = "Actualizar";
            }

            if ((string)this.LblInstaladoPro.Content == "N/Inst.")
            {
                this.BtnActPro.Content = "Instalar";
            }
            else
            {
                this.BtnActPro.Content = "Actualizar";
            }
            if ((string)this.LblInstaladoInv.Content == "N/Inst.")
            {
                this.BtnActInv.Content = "Instalar";
            }
            else
            {
                this.BtnActInv.Content = "Actualizar";
            }

            if ((string)this.LblInstaladoPostV.Content == "N/Inst.")
            {
                this.BtnActPostV.Content = "Instalar";
            }
            else
            {
                this.BtnActPostV.Content = "Actualizar";
            }
            if ((string)this.LblInstaladoSer.Content == "N/Inst.")
            {
                this.BtnActSer.Content = "Instalar";
            }
            else
            {
                this.BtnActSer.Content = "Actualizar";
            }
            if ((string)this.LblInstaladoApb.Content == "N/Inst.")
            {
                this.BtnActApb.Content = "Instalar";
            }
            else
            {
                this.BtnActApb.Content = "Actualizar";
            }
        }

        /// <summary>
        /// Disables a module's button and shows "INSTALADO" only when the installed version equals
        /// the database version and its version checkbox is exactly false. Checking the box
        /// re-enables it so another version can be installed. The enabled branch does not reset
        /// Content, so a button that once showed "INSTALADO" keeps that text, and its click handler
        /// will not match "Actualizar".
        /// </summary>
        private void BotonEnable()
        {
            if (LblInstaladoCon.Content.Equals(LblVActualCon.Content) && ChkCon.IsChecked == false)
            {
                this.BtnActContabilidad.IsEnabled = false;
                this.BtnActContabilidad.Content = "INSTALADO";
            }
            else
            {
                this.BtnActContabilidad.IsEnabled = true;
            }

            if (LblInstaladoFin.Content.Equals(LblVActualFin.Content) && ChkFin.IsChecked == false)
            {
                this.BtnActFinanzas.IsEnabled = false;
                this.BtnActFinanzas.Content = "INSTALADO";
            }
            else
            {
                this.BtnActFinanzas.IsEnabled = true;
            }

            if (LblInstaladoRem.Content.Equals(LblVActualRem.Content) && ChkRem.IsChecked == false)
            {
                this.BtnActRrhh.IsEnabled = false;
                this.BtnActRrhh.Content = "INSTALADO";
            }
            else
            {
                this.BtnActRrhh.IsEnabled = true;
            }

            if (LblInstaladoVen.Content.Equals(LblVActualVen.Content) && ChkVen.IsChecked == false)
            {
                this.BtnActVentas.IsEnabled = false;
                this.BtnActVentas.Content = "INSTALADO";
            }
            else
            {
                this.BtnActVentas.IsEnabled = true;
            }

            if (LblInstaladoInv.Content.Equals(LblVActualInv.Content) && ChkInv.IsChecked == false)
            {
                this.BtnActInv.IsEnabled = false;
                this.BtnActInv.Content = "INSTALADO";
            }
            else
            {
                this.BtnActInv.IsEnabled = true;
            }

            if (LblInstaladoPro.Content.Equals(LblVActualPro.Content) && ChkPro.IsChecked == false)
            {
                this.BtnActPro.IsEnabled = false;
                this.BtnActPro.Content = "INSTALADO";
            }
            else
            {
                this.BtnActPro.IsEnabled = true;
            }

            if (LblInstaladoPostV.Content.Equals(LblVActualPostV.Content) && ChkPostV.IsChecked == false)
            {
                this.BtnActPostV.IsEnabled = false;
                this.BtnActPostV.Content = "INSTALADO";
            }
            else
            {
                this.BtnActPostV.IsEnabled = true;
            }

            if (LblInstaladoSer.Content.Equals(LblVActualSer.Content) && ChkSer.IsChecked == false)
            {
                this.BtnActSer.IsEnabled = false;
                this.BtnActSer.Content = "INSTALADO";
            }
            else
            {
                this.BtnActSer.IsEnabled = true;
            }

            if (LblInstaladoApb.Content.Equals(LblVActualApb.Content) && ChkApb.IsChecked == false)
            {
                this.BtnActApb.IsEnabled = false;
                this.BtnActApb.Content = "INSTALADO";
            }
            else
            {
                this.BtnActApb.IsEnabled = true;
            }
        }

        /// <summary>
        /// A version combo is visible only while its checkbox is checked. Hidden, unlike Collapsed,
        /// keeps the combo's space in the layout, so the row does not shift.
        /// </summary>
        private void ChkEstado()
        {
            this.CmbConVer.Visibility = ChkCon.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            this.CmbFinVer.Visibility = ChkFin.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            this.CmbRemVer.Visibility = ChkRem.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            this.CmbVenVer.Visibility = ChkVen.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            this.CmbInvVer.Visibility = ChkInv.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            this.CmbProVer.Visibility = ChkPro.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            this.CmbPostVVer.Visibility = ChkPostV.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            this.CmbSerVer.Visibility = ChkSer.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            this.CmbApbVer.Visibility = ChkApb.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
        }

        /// <summary>
        /// Fills seven dictionaries that all use the same nine keys; a key missing from one of them
        /// would break the lookups that index it directly. Each region of the method fills one
        /// dictionary.
        /// </summary>
        private void InicializarDiccionarios()
        {
            #region DICCIONARIO MODULOS

            dicModulos.Add("CON", "Contabilidad");
            dicModulos.Add("FIN", "Finanzas");
            dicModulos.Add("REM", "Recursos Humanos");
            dicModulos.Add("VEN", "Ventas y Distribucion");
            dicModulos.Add("INV", "Abastecimiento e Inventario");
            dicModulos.Add("PRO", "Produccion");
            dicModulos.Add("PVE", "PostVenta");
            dicModulos.Add("SER", "Servicios");
            dicModulos.Add("APB", "Aprobaciones");
            #endregion

            #region DICCIONARIO DE LISTAS VERSIONES FTP

            dicVersionesFTP.Add("CON", new List<string>());
            dicVersionesFTP.Add("FIN", new List<string>());
            dicVersionesFTP.Add("REM", new List<string>());
            dicVersionesFTP.Add("VEN", new List<string>());
            dicVersionesFTP.Add("INV", new List<string>());
            dicVersionesFTP.Add("PRO", new List<string>());
            dicVersionesFTP.Add("PVE", new List<string>());
            dicVersionesFTP.Add("SER", new List<string>());
            dicVersionesFTP.Add("APB", new List<string>());
            #endregion

            #region DICCIONARIO COMBObOX

            dicComboVersiones.Add("CON", CmbConVer);
            dicComboVersiones.Add("FIN", CmbFinVer);
            dicComboVersiones.Add("REM", CmbRemVer);
            dicComboVersiones.Add("VEN", CmbVenVer);
            dicComboVersiones.Add("INV", CmbInvVer);
            dicComboVersiones.Add("PRO", CmbProVer);
            dicComboVersiones.Add("PVE", CmbPostVVer);
            dicComboVersiones.Add("SER", CmbSerVer);
            dicComboVersiones.Add("APB", CmbApbVer);
            #endregion

            #region  DICCIONARIO LABEL FTP

            dicLabelFTP.Add("CON", LblVFtpCon);
            dicLabelFTP.Add("FIN", LblVFtpFin);
            dicLabelFTP.Add("REM", LblVFtpRem);
            dicLabelFTP.Add("VEN", LblVFtpVen);
            dicLabelFTP.Add("INV", LblVFtpInv);
            dicLabelFTP.Add("PRO", LblVFtpPro);
            dicLabelFTP.Add("PVE", LblVFtpPve);
            dicLabelFTP.Add("SER", LblVFtpSer);
            dicLabelFTP.Add("APB", LblVFtpApb);
            #endregion

            #region DICCIONARIO DIRECTORIOS

            // The file at each path is passed to ObtenerVersionesInstaladas, so the installed
            // version shown is that of this executable, not the MSI's VersionString.
            dicDirectorios.Add("CON", @"C:\Program Files (x86)\Alremex\Contabilidad\Contabilidad.exe");
            dicDirectorios.Add("FIN", @"C:\Program Files (x86)\Alremex\Finanzas\Finanzas.exe");
            dicDirectorios.Add("REM", @"C:\Program Files (x86)\Alremex\Remuneraciones\Recursos Humanos.exe");
            dicDirectorios.Add("VEN", @"C:\Program Files (x86)\Alremex\Ventas y Distribución\Ventas y Distribucion.exe");
            dicDirectorios.Add("INV", @"C:\Program Files (x86)\Alremex\Abastecimiento e Inventario\Abastecimiento e Inventario.exe");
            dicDirectorios.Add("PRO", @"C:\Program Files (x86)\Alremex\Produccion\Produccion.exe");
            dicDirectorios.Add("PVE", @"C:\Program Files (x86)\Alremex\PostVenta\Sistema PostVenta.exe");
            dicDirectorios.Add("SER", @"C:\Program Files (x86)\Alremex\Servicios\Servicios.exe");
            dicDirectorios.Add("APB", @"C:\Program Files (x86)\Alremex\Aprobaciones\Aprobaciones.exe");
            #endregion

            #region DICCIONARIO DIRECTORIOS FTP

            // Listing pages whose HTML is searched for version numbers. The package URLs built in
            // the click handlers use the same folder names.
            dicDirectoriosFTP.Add("CON", "http://descargas.example/Instaladores/Contabilidad");
            dicDirectoriosFTP.Add("FIN", "http://descargas.example/Instaladores/Finanzas");
            dicDirectoriosFTP.Add("REM", "http://descargas.example/Instaladores/Remuneraciones");
            dicDirectoriosFTP.Add("VEN", "http://descargas.example/Instaladores/Ventas y Distribucion");
            dicDirectoriosFTP.Add("INV", "http://descargas.example/Instaladores/Abastecimiento e Inventario");
            dicDirectoriosFTP.Add("PRO", "http://descargas.example/Instaladores/Produccion");
            dicDirectoriosFTP.Add("PVE", "http://descargas.example/Instaladores/Postventa");
            dicDirectoriosFTP.Add("SER", "http://descargas.example/Instaladores/Servicios");
            dicDirectoriosFTP.Add("APB", "http://descargas.example/Instaladores/Aprobaciones");
            #endregion
        }

        /// <summary>
        /// While the window is minimized a tick does nothing at all, so no installer or network
        /// queries run. Otherwise it refreshes installed and server versions, compares each
        /// database label against its installed label with its alert image, and then updates the
        /// buttons.
        /// </summary>
        void dispatcherTimer_Tick(object sender, EventArgs e)
        {
            if (this.WindowState == WindowState.Minimized)
            {
            }
            else
            {
                MostrarVersionesInstaladas();
                MostrarVersionesFTP();

                ClsMetodos.Comparar(ref LblVActualCon, ref LblInstaladoCon, ref ImgAlertCon);
                ClsMetodos.Comparar(ref LblVActualFin, ref LblInstaladoFin, ref ImgAlertFin);
                ClsMetodos.Comparar(ref LblVActualRem, ref LblInstaladoRem, ref ImgAlertRem);
                ClsMetodos.Comparar(ref LblVActualVen, ref LblInstaladoVen, ref ImgAlertVen);
                ClsMetodos.Comparar(ref LblVActualInv, ref LblInstaladoInv, ref ImgAlertInv);
                ClsMetodos.Comparar(ref LblVActualPro, ref LblInstaladoPro, ref ImgAlertPro);
                ClsMetodos.Comparar(ref LblVActualPostV, ref LblInstaladoPostV, ref ImgAlertPve);
                ClsMetodos.Comparar(ref LblVActualSer, ref LblInstaladoSer, ref ImgAlertSer);
                ClsMetodos.Comparar(ref LblVActualApb, ref LblInstaladoApb, ref ImgAlertApb);

                BotonEnable();
            }
        }

        /// <summary>
        /// Muestra las versiones instaladas
        /// </summary>
        private void MostrarVersionesInstaladas(byte tipo = 1)
        {
            CargarDiccionarios_GUID_Ver();

            LblInstaladoCon.Content = ClsMetodos.LeerClaveDiccionario("CON", ref dicAplicacionesVer2, "N/Inst.");
            LblInstaladoFin.Content = ClsMetodos.LeerClaveDiccionario("FIN", ref dicAplicacionesVer2, "N/Inst.");
            LblInstaladoRem.Content = ClsMetodos.LeerClaveDiccionario("REM", ref dicAplicacionesVer2, "N/Inst.");
            LblInstaladoVen.Content = ClsMetodos.LeerClaveDiccionario("VEN", ref dicAplicacionesVer2, "N/Inst.");
            LblInstaladoInv.Content = ClsMetodos.LeerClaveDiccionario("INV", ref dicAplicacionesVer2, "N/Inst.");
            LblInstaladoPro.Content = ClsMetodos.LeerClaveDiccionario("PRO", ref dicAplicacionesVer2, "N/Inst.");
            LblInstaladoPostV.Content = ClsMetodos.LeerClaveDiccionario("PVE", ref dicAplicacionesVer2, "N/Inst.");
            LblInstaladoSer.Content = ClsMetodos.LeerClaveDiccionario("SER", ref dicAplicacionesVer2, "N/Inst.");
            LblInstaladoApb.Content = ClsMetodos.LeerClaveDiccionario("APB", ref dicAplicacionesVer2, "N/Inst.");
        }
        /// <summary>
        /// Two passes. The first goes through every product known to Windows Installer and keeps
        /// those whose ProductName matches a module. The second gives every module an entry in
        /// dicAplicacionesVer2, taking the version from the module's executable file.
        /// </summary>
        public void CargarDiccionarios_GUID_Ver()
        {
            dicAplicacionesGuid.Clear();
            dicAplicacionesVer.Clear();
            var inst = new Installer();
            var products = inst.Products;

            // A product whose properties cannot be read throws and is skipped by the empty catch.
            // If two products share a module's name, the second Add throws a duplicate-key
            // exception and is skipped the same way, so the first product enumerated wins.
            foreach (string product in products)
            {
                try
                {

                    string currName = inst.ProductInfo[product, "ProductName"];
                    string currVer = inst.ProductInfo[product, "VersionString"];

                    if (dicModulos.ContainsValue(currName))
                    {
                        // ObtenerClave and FirstOrDefault both look up the key by its value. Since
                        // the module names are unique, both return the same key, for example
                        // "Finanzas" gives "FIN".
                        string claveAplicacion = ClsMetodos.ObtenerClave(dicModulos, currName);
                        dicAplicacionesGuid.Add(claveAplicacion, product);
                        dicAplicacionesVer.Add(dicModulos.FirstOrDefault(x => x.Value == currName).Key, currVer);
                    }
                }
                catch (Exception)
                {

                }
            }

            dicAplicacionesVer2.Clear();
            // Decides installed or not from the MSI pass, comparing the lookup result with
            // "N/Inst.". For installed modules it reads the version from the path in
            // dicDirectorios.
            foreach (var item in dicModulos)
            {
                string clave = item.Key;
                if (ClsMetodos.LeerClaveDiccionario(clave, ref dicAplicacionesVer,"N/Inst.") == "N/Inst.")
                {
                    dicAplicacionesVer2.Add(item.Value, "N/Inst.");
                }
                else
                {
                    string directorio = dicDirectorios[clave];
                    string version = ClsMetodos.ObtenerVersionesInstaladas(directorio);
                    dicAplicacionesVer2.Add(clave, version);
                }
            }
        }

        /// <summary>
        /// Starts a server reload without waiting for it, then syncs each combo with the lists as
        /// they stand now. New server data therefore appears on the tick after the download
        /// finishes.
        /// </summary>
        private void MostrarVersionesFTP()
        {
            CargaDiccionarioVersionesFTP(this, new EventArgs());
            try
            {                
                foreach (var item in dicComboVersiones)
                {
                    ComboBox combobox = item.Value;
                    string key = item.Key;

                    // Rebinds only when the item count differs from the list count, which avoids
                    // resetting the user's choice on every tick. The newest version is taken as
                    // the last one in page order, not the highest number.
                    if(combobox.Items.Count != dicVersionesFTP[key].Count)
                    {
                        combobox.ItemsSource = dicVersionesFTP[key];
                        combobox.SelectedIndex = dicVersionesFTP[key].Count - 1;
                        // An empty list with a non-empty combo makes the index -1 and throws here.
                        // The catch wraps the whole loop, so any exception also skips the
                        // remaining modules until the next tick.
                        dicLabelFTP[key].Content = dicVersionesFTP[key][dicVersionesFTP[key].Count - 1];
                        
                    }
                }
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Fetches the pages one after another and extracts version numbers with a regex. Because
        /// the method is async void, callers cannot await it; the continuations resume on the UI
        /// thread and replace entries in dicVersionesFTP.
        /// </summary>
        private async void CargaDiccionarioVersionesFTP(object sender, EventArgs e)
        {
            foreach (KeyValuePair<string, string> miDirectorio in dicDirectoriosFTP)
            {

                string html = await ClsMetodos.ObtenerAsyncHTML(miDirectorio.Value);

                try
                {
                    
                    // PVE folders use three-part versions; every other module uses four parts.
                    if (miDirectorio.Key == "PVE")
                    {
                        MatchCollection links = Regex.Matches(html, @"[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}");

                        List<string> miLista = new List<string>();

                        if (links != null && links.Count > 0)
                        {
                            foreach (Match link in links)
                            {
                                if (!miLista.Contains(link.Value.ToString()))
                                {
                                    miLista.Add(link.Value.ToString());
                                }

                            }
                        }

                        // The list is replaced only when the number of versions changes. The same
                        // count with different numbers keeps the old list.
                        if (miLista.Count != dicVersionesFTP[miDirectorio.Key].Count)
                        {
                            dicVersionesFTP[miDirectorio.Key] = miLista;
                        }
                        
                    }
                    else
                    {
                        MatchCollection links = Regex.Matches(html, @"[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}");

                        List<string> miLista = new List<string>();

                        if (links != null && links.Count > 0)
                        {
                            foreach (Match link in links)
                            {
                                if (!miLista.Contains(link.Value.ToString()))
                                {
                                    miLista.Add(link.Value.ToString());
                                }

                            }
                        }

                        // A null page makes Regex.Matches throw ArgumentNullException. The catch
                        // below absorbs it, and that module keeps its previous list.
                        if(miLista.Count != dicVersionesFTP[miDirectorio.Key].Count)
                        {
                            dicVersionesFTP[miDirectorio.Key] = miLista;
                        }
                    }                                
                }
                catch
                {

                }
            }
        }



        /// <summary>
        /// One query per module, each reading the version column of that module's parameters table
        /// through miBD. BotonEnable and the tick's comparison measure the installed labels against
        /// these values.
        /// </summary>
        private void MostrarVersionesSQL()
        {

            LblVActualCon.Content = miBD.ObtenerValor("SELECT version FROM conParametros");
            LblVActualFin.Content = miBD.ObtenerValor("SELECT version FROM cobParametros");
            LblVActualRem.Content = miBD.ObtenerValor("SELECT version FROM remParametros");
            LblVActualVen.Content = miBD.ObtenerValor("SELECT version FROM venParametros");
            LblVActualInv.Content = miBD.ObtenerValor("SELECT version FROM invParametros");
            LblVActualPro.Content = miBD.ObtenerValor("SELECT version FROM proParametros");
            LblVActualSer.Content = miBD.ObtenerValor("SELECT version FROM serParametros");
            LblVActualPostV.Content = miBD.ObtenerValor("SELECT version FROM pvtParametros");
            LblVActualApb.Content = miBD.ObtenerValor("SELECT version FROM aproParametros");
        }

        /// <summary>
        ///  Cargar Version desde la BD
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnCargarVer_Click(object sender, RoutedEventArgs e)
        {
            MostrarVersionesSQL();
        }
        /// <summary>
        /// Chooses the module from the name of the button that raised the event and uninstalls it
        /// by the product code from the last refresh. Only six module names are handled; any other
        /// name does nothing.
        /// </summary>
        private void btnDesintalar_Click(object sender, RoutedEventArgs e)
        {
            Button miBoton = (Button)sender;

            switch (miBoton.Name)
            {
                case "btnContabilidadDesintalar":

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("CON", ref dicAplicacionesGuid), true);

                    break;
                case "btnFinanzasDesintalar":

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("FIN", ref dicAplicacionesGuid), true);

                    break;
                case "btnRRHHDesintalar":

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("REM", ref dicAplicacionesGuid), true);

                    break;
                case "btnVentasDesintalar":

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("VEN", ref dicAplicacionesGuid), true);

                    break;
                case "btnInventarioDesintalar":

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("INV", ref dicAplicacionesGuid), true);

                    break;
                case "btnProduccionDesintalar":
                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("PRO", ref dicAplicacionesGuid), true);
                    break;
                default:
                    break;
            }
        }
        private void btnInstalar_Click(object sender, RoutedEventArgs e)
        {
            Button miBoton = (Button)sender;
            ClsInstalador miInstalador = null;
            string miDirectorio = "http://descargas.example/Instaladores";
            switch (miBoton.Name)
            {
                case "btnContabilidadInstalar":

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("CON", ref dicAplicacionesGuid), false);
                    miInstalador = new ClsInstalador($@"{miDirectorio}/Contabilidad/{LblVActualCon.Content}/Instalador Contabilidad.msi");

                    break;
                case "btnFinanzasInstalar":

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("FIN", ref dicAplicacionesGuid), false);
                    miInstalador = new ClsInstalador($@"{miDirectorio}/Finanzas/{LblVActualFin.Content}/Instalador Finanzas.msi");

                    break;
                case "btnRRHHInstalar":

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("REM", ref dicAplicacionesGuid), false);
                    miInstalador = new ClsInstalador($@"{miDirectorio}/Remuneraciones/{LblVActualRem.Content}/Instalador Remuneraciones.msi");

                    break;
                case "btnVentasInstalar":

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("VEN", ref dicAplicacionesGuid), false);
                    miInstalador = new ClsInstalador($@"{miDirectorio}/Ventas y Distribucion/{LblVActualVen.Content}/Instalador Ventas y Distribucion.msi");

                    break;
                case "btnInventarioInstalar":

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("INV", ref dicAplicacionesGuid), false);
                    miInstalador = new ClsInstalador($@"{miDirectorio}/Abastecimiento e Inventario/{LblVActualInv.Content}/Instalador Abastecimiento e Inventario.msi");

                    break;
                case "btnProduccionInstalar":

                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("PRO", ref dicAplicacionesGuid), false);
                    miInstalador = new ClsInstalador($@"{miDirectorio}/Produccion/{LblVActualPro.Content}/Instalador Produccion.msi");

                    break;
                default:
                    break;
            }

            // Progress is routed to Progreso, whose body is empty, so this path moves no progress
            // bar.
            miInstalador.Progreso += new ClsInstalador.miFirma(Progreso);
            miInstalador.IniciarInstalacion();
        }
                
        void Progreso(object sender, Parametros e)
        {
        }

        /// <summary>
        /// Shows the bar on any value change and hides it once the value is strictly above 90% of
        /// Maximum. With Maximum 200, a value of 181 hides it, while 180 leaves it visible.
        /// </summary>
        private void barra_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            ProgressBar barra = (ProgressBar)sender;
            barra.Visibility = Visibility.Visible;
            if (e.NewValue > barra.Maximum * 0.9)
            {
                barra.Visibility = Visibility.Hidden;
            }
        }

        /// <summary>
        /// Hover highlight: a yellow to light-yellow gradient at a 10 degree angle. MouseLeave sets
        /// Transparent rather than restoring a previous background.
        /// </summary>
        private void Label_MouseEnter(object sender, System.Windows.Input.MouseEventArgs e)
        {
            Label lbl = (Label)sender;

            lbl.Background = new LinearGradientBrush(Colors.Yellow, Colors.LightYellow, 10);
        }

        private void Label_MouseLeave(object sender, System.Windows.Input.MouseEventArgs e)
        {
            Label lbl = (Label)sender;

            lbl.Background = System.Windows.Media.Brushes.Transparent;
        }

        /// <summary>
        /// Synchronously fetches a listing page and turns each line that ends in a time into "name
        /// | time" text. Any exception returns the entries collected so far, which is an empty list
        /// if the fetch fails.
        /// </summary>
        private List<string> ListarFTP(string url)
        {
            List<string> miLista = new List<string>();
            try
            {
                string miHTML = ClsMetodos.ObtenerHTML(url);

                // Dot does not match a newline, so each match runs from href=" to the last hh:mm
                // on the same line.
                MatchCollection links = Regex.Matches(miHTML, @"href="".*\d{2}:\d{2}");

                if (links != null && links.Count > 0)
                {
                    foreach (Match link in links)
                    {
                        // Replaces everything from the quote-and-bracket through the last ">" with
                        // " | ". Then Substring(6) drops the six characters of href=" and %20
                        // becomes a space. For example, href="a%20b/">a b</a>12:34 gives "a b/ |
                        // 12:34".
                        string auxUrl= Regex.Replace(link.Value.ToString(), @"("">).*>"," | ");

                        auxUrl = auxUrl.Substring(6, auxUrl.Length - 6);
                        auxUrl = auxUrl.Replace("%20", " ");
                        if (!miLista.Contains(auxUrl))
                        {
                            miLista.Add(auxUrl);
                        }
                    }
                }
            }
            catch (Exception ex)
            {

            }
            return miLista;
        }

        void ProgresoII(object sender, Parametros e)
        {
        }

        /// <summary>
        /// Detecta el instalador arrastrado a la aplicación
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Window_Drop(object sender, DragEventArgs e)
        {
            // Invoking an empty delegate at Render priority makes the dispatcher first process
            // work queued at that priority or higher, so the window repaints after the drop before
            // installing begins.
            Application.Current.Dispatcher.Invoke(DispatcherPriority.Render, new Action(delegate { }));
            if (e.Data.GetDataPresent(DataFormats.Text))
            {
                string instalador = e.Data.GetData(DataFormats.Text).ToString();

                // The checks are case-sensitive substring tests and do not exclude each other;
                // text containing two module names uninstalls both. Postventa, Servicios and
                // Aprobaciones have no check here, so nothing is uninstalled for them, but their
                // installer still runs.
                if (Regex.IsMatch(instalador, "Contabilidad"))
                {
                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("CON", ref dicAplicacionesGuid), false);
                }

                if (Regex.IsMatch(instalador, "Finanzas"))
                {
                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("FIN", ref dicAplicacionesGuid), false);
                }

                if (Regex.IsMatch(instalador, "Remuneraciones"))
                {
                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("REM", ref dicAplicacionesGuid), false);
                }

                if (Regex.IsMatch(instalador, "Ventas"))
                {
                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("VEN", ref dicAplicacionesGuid), false);
                }

                if (Regex.IsMatch(instalador, "Abastecimiento"))
                {
                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("INV", ref dicAplicacionesGuid), false);
                }

                if (Regex.IsMatch(instalador, "Produccion"))
                {
                    ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("PRO", ref dicAplicacionesGuid), false);
                }

                
                    // No progress handler is attached on this path, so no bar shows progress for a
                    // dropped installer.
                    ClsInstalador miInstalador = new ClsInstalador(instalador);
                    miInstalador.IniciarInstalacion();
                
            }
        }

        /// <summary>
        /// Barra de Contabilidad
        /// </summary>
        private void ProgresoCon(object sender, Parametros e)
        {
            // Each ProgresoXxx handler copies one installer's progress into its module's bar.
            // Value is set before Maximum, so barra_ValueChanged, if attached to the bar, tests
            // the new value against the previous maximum.
            BarraCon.Value = (double)e.ValorActual;
            BarraCon.Maximum = Convert.ToInt32(e.MaxValor);
        }

        /// <summary>
        /// Barra de Finanzas
        /// </summary>
        private void ProgresoFin(object sender, Parametros e)
        {
            BarraFin.Value = (double)e.ValorActual;
            BarraFin.Maximum = Convert.ToInt32(e.MaxValor);
        }

        /// <summary>
        /// Barra de Rem
        /// </summary>
        private void ProgresoRem(object sender, Parametros e)
        {
            BarraRem.Value = (double)e.ValorActual;
            BarraRem.Maximum = Convert.ToInt32(e.MaxValor);
        }

        /// <summary>
        /// Barra de Ven
        /// </summary>
        private void ProgresoVen(object sender, Parametros e)
        {
            BarraVen.Value = (double)e.ValorActual;
            BarraVen.Maximum = Convert.ToInt32(e.MaxValor);
        }

        /// <summary>
        /// Barra de Inv
        /// </summary>
        private void ProgresoInv(object sender, Parametros e)
        {
            BarraInv.Value = (double)e.ValorActual;
            BarraInv.Maximum = Convert.ToInt32(e.MaxValor);
        }

        /// <summary>
        /// Barra de Pro
        /// </summary>
        private void ProgresoPro(object sender, Parametros e)
        {
            BarraPro.Value = (double)e.ValorActual;
            BarraPro.Maximum = Convert.ToInt32(e.MaxValor);
        }

        /// <summary>
        /// Barra PostV
        /// </summary>
        private void ProgresoPve(object sender, Parametros e)
        {
            BarraPostV.Value = (double)e.ValorActual;
            BarraPostV.Maximum = Convert.ToInt32(e.MaxValor);
        }

        /// <summary>
        /// Barra Serv
        /// </summary>
        private void ProgresoSer(object sender, Parametros e)
        {
            BarraSer.Value = (double)e.ValorActual;
            BarraSer.Maximum = Convert.ToInt32(e.MaxValor);
        }

        /// <summary>
        /// Barra Aprobaciones
        /// </summary>
        private void ProgresoApb(object sender, Parametros e)
        {
            BarraApb.Value = (double)e.ValorActual;
            BarraApb.Maximum = Convert.ToInt32(e.MaxValor);
        }

        #region EVENTOS BOTONES

        /// <summary>
        /// Shared pattern for every module button. If the button reads "Actualizar", it uninstalls
        /// with the flag true; it then always uninstalls with the flag false. Next it picks a
        /// version, shows the module's bar and starts a ClsInstalador wired to that module's
        /// progress handler.
        /// </summary>
        private void BtnActContabilidad_Click(object sender, RoutedEventArgs e)
        {
            if ((string)this.BtnActContabilidad.Content == "Actualizar")
            {
                ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("CON", ref dicAplicacionesGuid), true);
            }

            ClsInstalador miInstalador = null;
            string miDirectorio = "http://descargas.example/Instaladores";
            ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("CON", ref dicAplicacionesGuid), false);
            if (ChkCon.IsChecked==true)
            {
                miInstalador = new ClsInstalador($"{ miDirectorio }/Contabilidad/" + CmbConVer.Text + "/Instalador Contabilidad.msi");
            }
            else
            {
                miInstalador = new ClsInstalador($@"{miDirectorio}/Contabilidad/{LblVActualCon.Content}/Instalador Contabilidad.msi");
                
            }

            this.BarraCon.Visibility = Visibility.Visible;
            
            miInstalador.Progreso += new ClsInstalador.miFirma(ProgresoCon);
            miInstalador.IniciarInstalacion();
        }

        /// <summary>
        /// Same steps as the Contabilidad button, using the Finanzas folder, combo, label and bar.
        /// </summary>
        private void BtnActFinanzas_Click(object sender, RoutedEventArgs e)
        {
            if ((string)this.BtnActFinanzas.Content == "Actualizar")
            {
                ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("FIN", ref dicAplicacionesGuid), true);
            }

            ClsInstalador miInstalador = null;
            string miDirectorio = "http://descargas.example/Instaladores";
            ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("FIN", ref dicAplicacionesGuid), false);
            if (ChkFin.IsChecked == true)
            {
                miInstalador = new ClsInstalador($"{ miDirectorio }/Finanzas/" + CmbFinVer.Text + "/Instalador Finanzas.msi");
            }
            else { 
                miInstalador = new ClsInstalador($@"{miDirectorio}/Finanzas/{LblVActualFin.Content}/Instalador Finanzas.msi");
             }
            
            this.BarraFin.Visibility = Visibility.Visible;
            miInstalador.Progreso += new ClsInstalador.miFirma(ProgresoFin);
            miInstalador.IniciarInstalacion();
        }        
        /// <summary>
        /// Checking or unchecking a version box refreshes combo visibility and button state
        /// together. This re-enables a button whose versions matched, so a different version can be
        /// chosen.
        /// </summary>
        private void Chk_Checked(object sender, RoutedEventArgs e)
        {
            ChkEstado();
            BotonEnable();
        }

        private void Chk_Unchecked(object sender, RoutedEventArgs e)
        {
            ChkEstado();
            BotonEnable();
        }

        /// <summary>
        /// Same steps for the REM module, whose server folder and package are named Remuneraciones.
        /// </summary>
        private void BtnActRrhh_Click(object sender, RoutedEventArgs e)
        {
            if ((string)this.BtnActRrhh.Content == "Actualizar")
            {
                ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("REM", ref dicAplicacionesGuid), true);
            }

            ClsInstalador miInstalador = null;
            string miDirectorio = "http://descargas.example/Instaladores";
            ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("REM", ref dicAplicacionesGuid), false);
            if (ChkRem.IsChecked == true)
            {
                miInstalador = new ClsInstalador($"{ miDirectorio }/Remuneraciones/" + CmbRemVer.Text + "/Instalador Remuneraciones.msi");
            }
            else
            {
                miInstalador = new ClsInstalador($@"{miDirectorio}/Remuneraciones/{LblVActualRem.Content}/Instalador Remuneraciones.msi");
            }

            this.BarraRem.Visibility = Visibility.Visible;
            miInstalador.Progreso += new ClsInstalador.miFirma(ProgresoRem);
            miInstalador.IniciarInstalacion();
        }


        /// <summary>
        /// Same steps for Ventas y Distribucion; the folder name contains spaces and is placed into
        /// the URL as is.
        /// </summary>
        private void BtnActVentas_Click(object sender, RoutedEventArgs e)
        {
            if ((string)this.BtnActVentas.Content == "Actualizar")
            {
                ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("VEN", ref dicAplicacionesGuid), true);
            }

            ClsInstalador miInstalador = null;
            string miDirectorio = "http://descargas.example/Instaladores";
            ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("VEN", ref dicAplicacionesGuid), false);
            if (ChkVen.IsChecked == true)
            {
                miInstalador = new ClsInstalador($"{ miDirectorio }/Ventas y Distribucion/" + CmbVenVer.Text + "/Instalador Ventas y Distribucion.msi");
            }
            else
            {
                miInstalador = new ClsInstalador($@"{miDirectorio}/Ventas y Distribucion/{LblVActualVen.Content}/Instalador Ventas y Distribucion.msi");
            }

            this.BarraVen.Visibility = Visibility.Visible;
            miInstalador.Progreso += new ClsInstalador.miFirma(ProgresoVen);
            miInstalador.IniciarInstalacion();
        }

        /// <summary>
        /// Same steps for the INV module, using the Abastecimiento e Inventario folder.
        /// </summary>
        private void BtnActInv_Click(object sender, RoutedEventArgs e)
        {
            if ((string)this.BtnActInv.Content == "Actualizar")
            {
                ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("INV", ref dicAplicacionesGuid), true);
            }
            ClsInstalador miInstalador = null;
            string miDirectorio = "http://descargas.example/Instaladores";
            ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("INV", ref dicAplicacionesGuid), false);
            if (ChkInv.IsChecked == true)
            {
                miInstalador = new ClsInstalador($"{ miDirectorio }/Abastecimiento e Inventario/"+CmbInvVer.Text+"/Instalador Abastecimiento e Inventario.msi");
            }
            else
            {
                miInstalador = new ClsInstalador($@"{miDirectorio}/Abastecimiento e Inventario/{LblVActualInv.Content}/Instalador Abastecimiento e Inventario.msi");

            }
            this.BarraInv.Visibility = Visibility.Visible;
            miInstalador.Progreso += new ClsInstalador.miFirma(ProgresoInv);
            miInstalador.IniciarInstalacion();
        }

        /// <summary>
        /// Same steps for Produccion.
        /// </summary>
        private void BtnActPro_Click(object sender, RoutedEventArgs e)
        {
            if ((string)this.BtnActPro.Content == "Actualizar")
            {
                ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("PRO", ref dicAplicacionesGuid), true);
            }

            ClsInstalador miInstalador = null;
            string miDirectorio = "http://descargas.example/Instaladores";
            ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("PRO", ref dicAplicacionesGuid), false);
            if (ChkPro.IsChecked == true)
            {
                miInstalador = new ClsInstalador($"{ miDirectorio }/Produccion/" + CmbProVer.Text + "/Instalador Produccion.msi");
            }
            else
            {
                miInstalador = new ClsInstalador($@"{miDirectorio}/Produccion/{LblVActualPro.Content}/Instalador Produccion.msi");
            }
            this.BarraPro.Visibility = Visibility.Visible;
            miInstalador.Progreso += new ClsInstalador.miFirma(ProgresoPro);
            miInstalador.IniciarInstalacion();
        }

        /// <summary>
        /// Same steps for the PVE module. Its folder and package are named Postventa, and its
        /// versions on the server have three parts.
        /// </summary>
        private void BtnActPostV_Click(object sender, RoutedEventArgs e)
        {
            if ((string)this.BtnActPostV.Content == "Actualizar")
            {
                ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("PVE", ref dicAplicacionesGuid), true);
            }

            ClsInstalador miInstalador = null;
            string miDirectorio = "http://descargas.example/Instaladores";
            ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("PVE", ref dicAplicacionesGuid), false);
            if (ChkPostV.IsChecked == true)
            {
                miInstalador = new ClsInstalador($"{ miDirectorio }/Postventa/" + CmbPostVVer.Text + "/Instalador Postventa.msi");
            }
            else
            {
                miInstalador = new ClsInstalador($@"{miDirectorio}/Postventa/{LblVActualPostV.Content}/Instalador Postventa.msi");
            }
            this.BarraPostV.Visibility = Visibility.Visible;
            miInstalador.Progreso += new ClsInstalador.miFirma(ProgresoPve);
            miInstalador.IniciarInstalacion();
        }

        /// <summary>
        /// Same steps for Servicios.
        /// </summary>
        private void BtnActSer_Click(object sender, RoutedEventArgs e)
        {
            if ((string)this.BtnActSer.Content == "Actualizar")
            {
                ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("SER", ref dicAplicacionesGuid), true);
            }

            ClsInstalador miInstalador = null;
            string miDirectorio = "http://descargas.example/Instaladores";
            ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("SER", ref dicAplicacionesGuid), false);
            if (ChkSer.IsChecked == true)
            {
                miInstalador = new ClsInstalador($"{ miDirectorio }/Servicios/" + CmbSerVer.Text + "/Instalador Servicios.msi");
            }
            else
            {
                miInstalador = new ClsInstalador($@"{miDirectorio}/Servicios/{LblVActualSer.Content}/Instalador Servicios.msi");
            }
            this.BarraSer.Visibility = Visibility.Visible;
            miInstalador.Progreso += new ClsInstalador.miFirma(ProgresoSer);
            miInstalador.IniciarInstalacion();
        }

        /// <summary>
        /// Same steps for Aprobaciones.
        /// </summary>
        private void BtnActApb_Click(object sender, RoutedEventArgs e)
        {
            if ((string)this.BtnActApb.Content == "Actualizar")
            {
                ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("APB", ref dicAplicacionesGuid), true);
            }
            ClsInstalador miInstalador = null;
            string miDirectorio = "http://descargas.example/Instaladores";
            ClsMetodos.Desintalar(ClsMetodos.LeerClaveDiccionario("APB", ref dicAplicacionesGuid), false);
            if (ChkApb.IsChecked == true)
            {
                miInstalador = new ClsInstalador($"{ miDirectorio }/Aprobaciones/" + CmbApbVer.Text + "/Instalador Aprobaciones.msi");
            }
            else
            {
                miInstalador = new ClsInstalador($@"{miDirectorio}/Aprobaciones/{LblVActualApb.Content}/Instalador Aprobaciones.msi");
            }
            this.BarraApb.Visibility = Visibility.Visible;
            miInstalador.Progreso += new ClsInstalador.miFirma(ProgresoApb);
            miInstalador.IniciarInstalacion();
        }

        /// <summary>
        /// Calls the handler of each module whose button is enabled, in the order listed. The
        /// handlers never read sender or e, so passing null is harmless. Whether one installation
        /// ends before the next starts depends on IniciarInstalacion.
        /// </summary>
        private void BtnActTodos_Click(object sender, RoutedEventArgs e)
        {
            if (this.BtnActContabilidad.IsEnabled == true)
            { BtnActContabilidad_Click(null, null); }

            if (this.BtnActFinanzas.IsEnabled == true)
            { BtnActFinanzas_Click(null, null); }
            if (this.BtnActRrhh.IsEnabled == true)
            { BtnActRrhh_Click(null, null); }
            if (this.BtnActVentas.IsEnabled == true)
            { BtnActVentas_Click(null, null); }
            if (this.BtnActInv.IsEnabled == true)
            { BtnActInv_Click(null, null); }
            if (this.BtnActPro.IsEnabled == true)
            { BtnActPro_Click(null, null); }
            if (this.BtnActPostV.IsEnabled == true)
            { BtnActPostV_Click(null, null); }
            if (this.BtnActSer.IsEnabled == true)
            { BtnActSer_Click(null, null); }
            if (this.BtnActApb.IsEnabled == true)
            { BtnActApb_Click(null, null); }
        }
        #endregion
    }
}
