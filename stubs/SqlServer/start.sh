#!/bin/bash
# Arranca el sustituto de SQL Server (stubs/SqlServer) en 127.0.0.1:PUERTO con sus datos en CARPETA.
# Compila si hace falta; si la carpeta es nueva carga db/*.sql en orden de nombre. Imprime el pid del servidor.
# Uso: stubs/SqlServer/start.sh PUERTO[,PUERTO...] CARPETA      (detener: kill PID)
set -u
PORT=${1:?falta el puerto}
DATA=${2:?falta la carpeta de datos}
here=$(cd "$(dirname "$0")" && pwd)
root=$(cd "$here/../.." && pwd)
dll=$here/bin/Release/net10.0/SqlServer.dll
mkdir -p "$DATA"
DATA=$(cd "$DATA" && pwd)
if [ ! -f "$dll" ] || [ "$here/SqlServer.csproj" -nt "$dll" ] || \
   [ -n "$(find "$here" -maxdepth 1 -name '*.cs' -newer "$dll" | head -1)" ]; then
  # Sin servidores de compilación que hereden la salida de quien llama (TestSupport la lee hasta el final).
  dotnet build "$here/SqlServer.csproj" -c Release -nologo -v:q -nodeReuse:false -p:UseSharedCompilation=false \
    </dev/null >"$DATA/build.log" 2>&1 || { cat "$DATA/build.log" >&2; exit 1; }
fi
scripts=()
if [ ! -f "$DATA/data.sqlite" ]; then
  for f in "$root"/db/*.sql; do [ -f "$f" ] && scripts+=("$f"); done
fi
nohup dotnet "$dll" "$PORT" "$DATA" "${scripts[@]}" >>"$DATA/server.log" 2>&1 </dev/null &
pid=$!
for _ in $(seq 1 600); do
  if (exec 3<>"/dev/tcp/127.0.0.1/${PORT%%,*}") 2>/dev/null; then
    grep -a "^ERROR" "$DATA/server.log" >&2
    echo "$pid"
    exit 0
  fi
  kill -0 "$pid" 2>/dev/null || { cat "$DATA/server.log" >&2; exit 1; }
  sleep 0.1
done
echo "el servidor no respondió en el puerto $PORT" >&2
kill "$pid"
exit 1
