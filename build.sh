#!/usr/bin/env bash
# Builds both programs, their tests and the ftMscLib stand-in (stubs/ftMscLib).
# "./build.sh test" then runs all tests; they need a display (xvfb-run -a ./build.sh test).
set -euo pipefail
cd "$(dirname "$0")"

tests=(RoboTX_Ctrl_FENRATRA.Tests RoboTX_MelvoVex.Tests)
for t in "${tests[@]}"; do dotnet build "tests/$t/$t.vbproj" -nologo -v quiet; done

# The stand-in goes beside each program and each test assembly: Mono finds libftMscLib.so for
# "ftMscLib.dll". RoboTX_MelvoVex/classFtMscLib.vb names a Windows path, which a dllmap in that
# program's .exe.config maps to it.
gcc -shared -fPIC -fvisibility=hidden -O2 -Wall -o stubs/ftMscLib/libftMscLib.so stubs/ftMscLib/ftMscLib.c
melvovex=src/RoboTX_MelvoVex/bin/Debug/net48
dllmap='  <dllmap dll="C:\\windows\\system32\\ftMscLib.dll" target="libftMscLib.so" />'
grep -q dllmap "$melvovex/RoboTX_MelvoVex.exe.config" ||
  sed -i "s|</configuration>|$dllmap\n</configuration>|" "$melvovex/RoboTX_MelvoVex.exe.config"
cp "$melvovex/RoboTX_MelvoVex.exe.config" tests/RoboTX_MelvoVex.Tests/bin/Debug/net48/
for dir in src/bin/Debug/net48 "$melvovex" tests/RoboTX_Ctrl_FENRATRA.Tests/bin/Debug/net48 tests/RoboTX_MelvoVex.Tests/bin/Debug/net48; do
  cp stubs/ftMscLib/libftMscLib.so "$dir/"
done
[ "${1:-}" = test ] || exit 0

runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
passed=0 failed=0
for t in "${tests[@]}"; do
  output=$(timeout 900 mono "$runner" "tests/$t/bin/Debug/net48/$t.dll" -noshadow -parallel none 2>&1) || true
  echo "$output"
  summary=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*' <<< "$output" || echo 'Total: 0, Errors: 1, Failed: 0')
  read -r total errors bad <<< "$(tr -dc '0-9 ' <<< "$summary")"
  passed=$((passed + total - bad)) failed=$((failed + bad + errors))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
