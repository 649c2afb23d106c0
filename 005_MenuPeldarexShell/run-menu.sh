#!/bin/bash
# Arranca el menú de escritorio VB (Peldarex.FrmMenuPrincipal, App.exe) con Mono.
# Compila el menú y el shim INI de kernel32 (stubs/kernel32), levanta el sustituto de SQL Server si está
# (stubs/SqlServer/start.sh, puerto SQL_PUERTO, datos en SQL_DATOS), el de ingreso OBUS y Api1 (stubs/WebApis, puerto
# WEB_PUERTO), registra los módulos sustitutos (stubs/modules) y corre el menú en $DISPLAY o, sin pantalla, bajo
# xvfb-run. Al cerrar el menú detiene los servidores que levantó.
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
web_pid=""
if [ -n "$sql_pid" ] && [ -f stubs/WebApis/start.sh ]; then
  mkdir -p "$raiz/run"
  web_pid=$(bash stubs/WebApis/start.sh "${WEB_PUERTO:-14380}" "127.0.0.1,${SQL_PUERTO:-14330}" "$raiz/run/webapis.log") || exit 1
  echo "Ingreso OBUS y Api1 (sustituto) en http://127.0.0.1:${WEB_PUERTO:-14380}, pid $web_pid"
fi
trap '[ -n "$sql_pid" ] && kill "$sql_pid" 2>/dev/null; [ -n "$web_pid" ] && kill "$web_pid" 2>/dev/null' EXIT

# Módulos del ERP (sustituto) registrados en el registro de Mono, y cmd de Windows en el PATH.
dotnet build stubs/modules/Modulo.csproj -c Release -nologo -v:q >/dev/null && bash stubs/modules/register.sh "$raiz/run/modulos" >/dev/null
dotnet build stubs/cmd/Cmd.csproj -c Release -nologo -v:q >/dev/null && export PATH="$raiz/stubs/bin:$PATH"

# Los servidores que el código nombra se leen de config.ini: si no están, apuntan a los sustitutos de esta máquina.
if [ -n "$sql_pid" ]; then
  python3 - "$HOME/Peldarex/Menu_Principal/config.ini" "127.0.0.1,${SQL_PUERTO:-14330}" "http://127.0.0.1:${WEB_PUERTO:-14380}" <<'PY'
import configparser, os, sys
ini, sql, web = sys.argv[1:]
c = configparser.ConfigParser(interpolation=None); c.optionxform = str
c.read(ini, encoding="latin-1")
for sec, claves in {"ADMIN": {"SERVIDOR": sql, "USER": "sa", "PASS": "sa"}, "TICKET": {"SERVIDOR": sql, "USER": "sa", "PASS": "sa"},
                    "OBUS": {"URL": web}, "API1": {"URL": web}}.items():
    if not c.has_section(sec): c.add_section(sec)
    for k, v in claves.items():
        if not c.get(sec, k, fallback=""): c.set(sec, k, v)
os.makedirs(os.path.dirname(ini), exist_ok=True)
with open(ini, "w", encoding="latin-1") as f: c.write(f, space_around_delimiters=False)
PY
fi

# El menú cuenta con la cultura chilena (coma decimal, p. ej. en los factores): Mono la toma de LANG.
export LANG=es_CL.UTF-8
exe=005_MenuPeldarexShell/src/bin/Release/net48/App.exe
cd "$(dirname "$exe")"
if [ -n "${DISPLAY:-}" ]; then
  mono App.exe "$@"
else
  xvfb-run -a -s "-screen 0 1280x1024x24" mono App.exe "$@"
fi
