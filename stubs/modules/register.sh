#!/bin/bash
# Instala el stand-in de módulos (Modulo.exe) como los 9 módulos del ERP y los registra en el registro de Mono, como lo
# haría su instalador en Windows: HKLM\SOFTWARE\[Wow6432Node\]Microsoft\Windows\CurrentVersion\Uninstall\<clave> con
# DisplayName, Publisher "Alremex Ltda." y TargetDir (carpeta con separador final). El menú (SistemasInstalados) lee
# esas claves e inicia "<TargetDir><DisplayName>.exe"; Mono corre el .exe administrado con mono.
# Uso: stubs/modules/register.sh <carpeta-de-modulos>
# El registro HKLM de Mono está en /etc/mono/registry, o en $MONO_REGISTRY_PATH si está definida (pruebas).
# Requiere compilar antes stubs/modules/Modulo.csproj (la solución lo compila).
set -eu
destino=$(realpath -m "${1:?Uso: register.sh <carpeta-de-modulos>}")
aqui=$(dirname "$(realpath "$0")")
exe=$(ls -t "$aqui"/bin/*/net48/Modulo.exe 2>/dev/null | head -1)
[ -n "$exe" ] || { echo "Falta Modulo.exe: dotnet build $aqui/Modulo.csproj" >&2; exit 1; }
mkdir -p "$destino"
modulos=("Contabilidad" "Finanzas" "Ventas y Distribucion" "Abastecimiento e Inventario" "Produccion" "Recursos Humanos" "Servicios" "Aprobaciones" "Dashboard")
codigo=""
for m in "${modulos[@]}"; do
  cp "$exe" "$destino/$m.exe"
  codigo+="foreach (var raiz in new[]{@\"SOFTWARE\\Microsoft\\Windows\\CurrentVersion\\Uninstall\", @\"SOFTWARE\\Wow6432Node\\Microsoft\\Windows\\CurrentVersion\\Uninstall\"}) {
  var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(raiz + @\"\\Peldarex $m\");
  k.SetValue(\"DisplayName\", \"$m\"); k.SetValue(\"Publisher\", \"Alremex Ltda.\"); k.SetValue(\"TargetDir\", @\"$destino/\"); k.Close(); }
"
done
csharp -e "$codigo Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@\"SOFTWARE\\Alremex Ltda.\").Close(); print(\"registrados\");"
