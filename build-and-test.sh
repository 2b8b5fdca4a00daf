#!/usr/bin/env bash
# Installs what is missing, builds every part and runs every test under Mono.
# Closes with one line: "N passed, N failed".
set -u
cd "$(dirname "$0")"

need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v xvfb-run >/dev/null || need+=(xvfb xauth)
command -v gcc >/dev/null || need+=(gcc)
command -v matchbox-window-manager >/dev/null || need+=(matchbox-window-manager)
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null || exit 1
fi

projects=(
  001_DALNELIOUL20Client/src/DALNELIOUL20Client.csproj
  001_DALNELIOUL20Client/Example/Example.csproj
  001_DALNELIOUL20Client/Tests/DALNELIOUL20Client.Tests.csproj
  002_KCalculator/src/KCalculator.vbproj
  002_KCalculator/Tests/KCalculator.Tests.vbproj
  003_patcher/src/patcher.vbproj
  003_patcher/Tests/patcher.Tests.vbproj
)
for p in "${projects[@]}"; do
  dotnet build -nologo -v q "$p" || { echo "build failed: $p"; echo "0 passed, 1 failed"; exit 1; }
done

runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/*/tools/net48 | tail -1)/xunit.console.exe
results=$(mktemp -d)
export MONO_IOMAP=all
runs=0
run() { # name, test assembly, [wrapper...]
  local name=$1 dll=$2; shift 2
  runs=$((runs + 1))
  timeout 900 "$@" mono "$runner" "$dll" -xml "$results/$name.xml" || true
}
run ul20 001_DALNELIOUL20Client/Tests/bin/Debug/net48/DALNELIOUL20Client.Tests.dll
run calculator 002_KCalculator/Tests/bin/Debug/net48/KCalculator.Tests.dll ./desktop.sh
run patcher 003_patcher/Tests/bin/Debug/net48/patcher.Tests.dll ./desktop.sh

passed=$(cat "$results"/*.xml 2>/dev/null | grep -o 'result="Pass"' | wc -l)
failed=$(cat "$results"/*.xml 2>/dev/null | grep -o 'result="Fail"' | wc -l)
# a test run that wrote no results counts as one failure
[ "$(ls "$results" | wc -l)" -eq "$runs" ] || failed=$((failed + runs - $(ls "$results" | wc -l)))
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
