// STAND-IN de la biblioteca COM "Microsoft Windows Installer Object Library" (msi.dll, ProgID
// "WindowsInstaller.Installer"), que IxmeRex referenciaba como COMReference. Esa biblioteca solo
// existe en Windows y no tiene paquete NuGet. Aquí están solo los miembros que IxmeRex llama:
// Installer.Products (lista de códigos de producto), Installer.ProductInfo[código, propiedad]
// (y su forma get_ProductInfo(código, propiedad)) con las propiedades ProductName y VersionString.
// Responde desde el registro de productos instalados: las subclaves de
// HKLM\SOFTWARE\[Wow6432Node\]Microsoft\Windows\CurrentVersion\Uninstall cuyo nombre es un GUID
// (el código de producto MSI), las mismas entradas que lee el menú VB. En Windows usa el registro
// real; bajo Mono, el registro de archivos de Mono.
using System;
using System.Collections;
using System.Collections.Generic;
using Microsoft.Win32;

namespace WindowsInstaller
{
    /// <summary>
    /// Objeto Installer: lista los productos instalados y entrega sus propiedades.
    /// </summary>
    public class Installer
    {
        private static readonly string[] RutasUninstall =
        {
            @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall",
            @"SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
        };

        /// <summary>
        /// Códigos de producto ({GUID}) de los productos instalados.
        /// </summary>
        public StringList Products
        {
            get
            {
                var codigos = new List<string>();
                foreach (string ruta in RutasUninstall)
                {
                    using (RegistryKey padre = Registry.LocalMachine.OpenSubKey(ruta))
                    {
                        if (padre == null) continue;
                        foreach (string nombre in padre.GetSubKeyNames())
                        {
                            if (nombre.StartsWith("{") && Guid.TryParse(nombre, out _) && !codigos.Contains(nombre))
                            {
                                codigos.Add(nombre);
                            }
                        }
                    }
                }
                return new StringList(codigos);
            }
        }

        /// <summary>
        /// Propiedad indexada ProductInfo[código, propiedad], como la muestra el ensamblado de interoperabilidad COM.
        /// </summary>
        public ProductInfoIndexada ProductInfo => new ProductInfoIndexada(this);

        /// <summary>
        /// Lee una propiedad de un producto instalado (ProductName o VersionString).
        /// </summary>
        public string get_ProductInfo(string Product, string Attribute)
        {
            string valorRegistro;
            switch (Attribute)
            {
                case "ProductName": valorRegistro = "DisplayName"; break;
                case "VersionString": valorRegistro = "DisplayVersion"; break;
                default: throw new ArgumentException("Propiedad desconocida: " + Attribute, nameof(Attribute));
            }

            foreach (string ruta in RutasUninstall)
            {
                using (RegistryKey producto = Registry.LocalMachine.OpenSubKey(ruta + @"\" + Product))
                {
                    if (producto != null)
                    {
                        return producto.GetValue(valorRegistro) as string ?? "";
                    }
                }
            }
            throw new ArgumentException("Producto desconocido: " + Product, nameof(Product));
        }
    }

    /// <summary>
    /// Indexador de dos claves que da la sintaxis ProductInfo[código, propiedad].
    /// </summary>
    public class ProductInfoIndexada
    {
        private readonly Installer _installer;

        internal ProductInfoIndexada(Installer installer)
        {
            _installer = installer;
        }

        /// <summary>
        /// Propiedad <paramref name="Attribute"/> del producto <paramref name="Product"/>.
        /// </summary>
        public string this[string Product, string Attribute] => _installer.get_ProductInfo(Product, Attribute);
    }

    /// <summary>
    /// Lista de cadenas que se recorre con foreach.
    /// </summary>
    public class StringList : IEnumerable
    {
        private readonly List<string> _items;

        internal StringList(List<string> items)
        {
            _items = items;
        }

        /// <summary>
        /// Recorre las cadenas de la lista.
        /// </summary>
        public IEnumerator GetEnumerator() => _items.GetEnumerator();
    }
}
