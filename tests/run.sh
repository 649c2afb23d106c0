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
dlls=()
for p in tests/*/*.csproj tests/*/*.vbproj; do
  n=$(basename "${p%.*}"); d=$(dirname "$p")/bin/Release/net48/$n.dll
  grep -q '<PackageReference Include="xunit"' "$p" && [ -f "$d" ] && dlls+=("$d")
done
passed=0; failed=0; skipped=0
if [ ${#dlls[@]} -gt 0 ]; then
  xvfb-run -a -s "-screen 0 1280x1024x24" mono --debug "$RUNNER" "${dlls[@]}" -noshadow -nologo -parallel none -xml "$out/results.xml" || rc=1
  sum() { grep -o "<assembly [^>]*>" "$out/results.xml" | grep -o " $1=\"[0-9]*\"" | grep -o '[0-9]*' | awk '{s+=$1} END {print s+0}'; }
  if [ -s "$out/results.xml" ]; then
    passed=$(sum passed); failed=$(( $(sum failed) + $(sum errors) )); skipped=$(sum skipped)
  else
    echo "xunit no dejó resultados (las pruebas net48 no se cuentan): se cuenta como falla" >&2
    rc=1; failed=1
  fi
fi
for p in tests/*/*.csproj; do
  grep -q "net10.0-windows" "$p" || continue
  dotnet test "$p" -c Release --no-build -nologo 2>&1 | tee "$out/dt.log" || rc=1
  read -r p2 f2 s2 < <(awk '/(Passed|Failed)! +- +Failed: /{gsub(",","");for(i=1;i<=NF;i++){if($i=="Failed:")f+=$(i+1);if($i=="Passed:")p+=$(i+1);if($i=="Skipped:")s+=$(i+1)}} END{print p+0, f+0, s+0}' "$out/dt.log")
  passed=$((passed + p2)); failed=$((failed + f2)); skipped=$((skipped + s2))
done
[ "$failed" -gt 0 ] && rc=1
echo "$passed passed, $failed failed, $skipped skipped"
exit $rc
