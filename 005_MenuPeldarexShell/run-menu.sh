#!/bin/bash
# Arranca el menú de escritorio VB (Peldarex.FrmMenuPrincipal, App.exe) con Mono.
# Compila el menú y el shim INI de kernel32 (stubs/kernel32), levanta el sustituto de SQL Server si está
# (stubs/SqlServer/start.sh, puerto SQL_PUERTO, datos en SQL_DATOS) y corre el menú en $DISPLAY o, sin pantalla,
# bajo xvfb-run. Al cerrar el menú detiene el servidor que levantó.
# Uso: 005_MenuPeldarexShell/run-menu.sh            (SQL_PUERTO=14330 SQL_DATOS=run/sql por omisión)
set -u
cd "$(dirname "$0")/.."
raiz=$(pwd)
export MONO_IOMAP=all DOTNET_NOLOGO=1 DOTNET_CLI_TELEMETRY_OPTOUT=1
dotnet build 005_MenuPeldarexShell/src/App.vbproj -c Release -nologo -v:q || exit 1
bash stubs/kernel32/build.sh || exit 1

sql_pid=""
if [ -f stubs/SqlServer/start.sh ]; then
  sql_pid=$(bash stubs/SqlServer/start.sh "${SQL_PUERTO:-14330}" "${SQL_DATOS:-$raiz/run/sql}") || exit 1
  echo "SQL Server (sustituto) en 127.0.0.1,${SQL_PUERTO:-14330}, pid $sql_pid"
fi
trap '[ -n "$sql_pid" ] && kill "$sql_pid" 2>/dev/null' EXIT

exe=005_MenuPeldarexShell/src/bin/Release/net48/App.exe
cd "$(dirname "$exe")"
if [ -n "${DISPLAY:-}" ]; then
  mono App.exe "$@"
else
  xvfb-run -a -s "-screen 0 1280x1024x24" mono App.exe "$@"
fi
