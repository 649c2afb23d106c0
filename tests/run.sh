#!/bin/bash
# Compila la solución y corre todas las pruebas; termina con la línea "N passed, N failed".
# Pruebas net48 (C# y VB): xunit.runner.console bajo Mono y Xvfb. Pruebas net10.0-windows: dotnet test.
set -u
cd "$(dirname "$0")/.."
export DOTNET_NOLOGO=1 DOTNET_CLI_TELEMETRY_OPTOUT=1 MONO_IOMAP=all
dotnet build Peldarex.sln -c Release -nologo -v:q || exit 1
[ -f stubs/kernel32/build.sh ] && { bash stubs/kernel32/build.sh || exit 1; }
out=$(mktemp -d)
RUNNER="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
rc=0
# Un Xvfb propio para toda la corrida; -displayfd hace que él mismo elija un número de pantalla libre.
Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp 3>"$out/display" >/dev/null 2>&1 &
xvfb=$!
trap 'kill $xvfb 2>/dev/null' EXIT
for _ in $(seq 1 100); do [ -s "$out/display" ] && break; sleep 0.1; done
export DISPLAY=":$(head -1 "$out/display")"
dlls=()
for p in tests/*/*.csproj tests/*/*.vbproj; do
  n=$(basename "${p%.*}"); d=$(dirname "$p")/bin/Release/net48/$n.dll
  grep -q '<PackageReference Include="xunit"' "$p" && [ -f "$d" ] && dlls+=("$d")
done
passed=0; failed=0; skipped=0
# Cada ensamblado en su propio proceso y sin AppDomain aparte: al descargar un dominio, Mono finaliza los formularios
# que quedaron y puede agotar el tiempo sin escribir resultados.
sum() { grep -o "<assembly [^>]*>" "$1" | grep -o " $2=\"[0-9]*\"" | grep -o '[0-9]*' | awk '{s+=$1} END {print s+0}'; }
for d in "${dlls[@]}"; do
  x="$out/$(basename "$d").xml"
  # Cuenta lo que dice el XML: Mono puede terminar con error al finalizar, en la salida, formularios que las pruebas
  # dejaron sin cerrar, después de escribir los resultados.
  # Bajo la cultura chilena que el código supone (coma decimal), como run-menu.sh.
  LANG=es_CL.UTF-8 mono --debug "$RUNNER" "$d" -noshadow -nologo -parallel none -appdomains denied -xml "$x"
  if [ -s "$x" ]; then
    passed=$((passed + $(sum "$x" passed))); failed=$((failed + $(sum "$x" failed) + $(sum "$x" errors))); skipped=$((skipped + $(sum "$x" skipped)))
  else
    echo "sin resultados de $d"; rc=1
  fi
done
for p in tests/*/*.csproj; do
  grep -q "net10.0-windows" "$p" || continue
  dotnet test "$p" -c Release --no-build -nologo 2>&1 | tee "$out/dt.log" || rc=1
  read -r p2 f2 s2 < <(awk '/(Passed|Failed)! +- +Failed: /{gsub(",","");for(i=1;i<=NF;i++){if($i=="Failed:")f+=$(i+1);if($i=="Passed:")p+=$(i+1);if($i=="Skipped:")s+=$(i+1)}} END{print p+0, f+0, s+0}' "$out/dt.log")
  passed=$((passed + p2)); failed=$((failed + f2)); skipped=$((skipped + s2))
done
[ "$failed" -gt 0 ] && rc=1
echo "$passed passed, $failed failed, $skipped skipped"
exit $rc
