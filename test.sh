#!/usr/bin/env bash
# Builds every part, the stand-ins and the tests (CAD.slnx), then runs each test assembly with
# xunit's console runner under Mono. Ends with one line: "N passed, N failed".
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build CAD.slnx -nologo -v q || { echo "0 passed, 1 failed"; exit 1; }
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
# The tests run in a home of their own: Mono keeps the registry (HKCU) and the file dialogs' last
# folder under ~/.mono, and a folder left there from another checkout hangs the dialogs.
export HOME=$(mktemp -d)
passed=0 failed=0
for dll in tests/*/bin/Debug/*.Tests.dll; do
  out=$(mono "$runner" "$dll" -parallel none 2>&1)
  echo "$out"
  line=$(echo "$out" | grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' | tail -1)
  if [ -z "$line" ]; then failed=$((failed + 1)); continue; fi
  read -r t e f s <<<"$(echo "$line" | grep -oE '[0-9]+' | tr '\n' ' ')"
  passed=$((passed + t - e - f - s)) failed=$((failed + e + f))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
