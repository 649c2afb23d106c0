#!/bin/bash
# Arranca el stand-in de servicios web (stubs/WebApis) en 127.0.0.1:PUERTO contra el stand-in de SQL Server SERVIDOR_SQL
# ("127.0.0.1,PUERTO_SQL"). Compila si hace falta, espera a que el puerto responda e imprime el pid del servidor.
# Uso: stubs/WebApis/start.sh PUERTO SERVIDOR_SQL [ARCHIVO_LOG] [otras opciones de WebApis]    (detener: kill PID)
set -u
PORT=${1:?falta el puerto}
SQL=${2:?falta el servidor SQL}
LOG=${3:-/dev/null}
shift 2; [ $# -gt 0 ] && shift
here=$(cd "$(dirname "$0")" && pwd)
dll=$here/bin/Release/net10.0/WebApis.dll
if [ ! -f "$dll" ] || [ "$here/WebApis.csproj" -nt "$dll" ] || \
   [ -n "$(find "$here" -maxdepth 1 -name '*.cs' -newer "$dll" | head -1)" ]; then
  dotnet build "$here/WebApis.csproj" -c Release -nologo -v:q >&2 || exit 1
fi
nohup dotnet "$dll" --puerto "$PORT" --sql "$SQL" "$@" >>"$LOG" 2>&1 </dev/null &
pid=$!
for _ in $(seq 1 300); do
  if (exec 3<>"/dev/tcp/127.0.0.1/$PORT") 2>/dev/null; then
    echo "$pid"
    exit 0
  fi
  kill -0 "$pid" 2>/dev/null || { echo "WebApis terminó al arrancar" >&2; exit 1; }
  sleep 0.1
done
echo "WebApis no respondió en el puerto $PORT" >&2
kill "$pid"
exit 1
