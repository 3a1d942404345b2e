#!/bin/bash
# Builds every project of PriviNix.sln and runs all tests under Mono (windows under Xvfb, MariaDB
# started for the connection tests). The last line counts the tests: "N passed, N failed".
cd "$(dirname "$0")"
export MONO_IOMAP=all comspec="$PWD/stubs/native/out/cmd.exe"
if [ -z "$DISPLAY" ]; then
  Xvfb :97 -screen 0 1024x768x24 >/dev/null 2>&1 &
  trap "kill $! 2>/dev/null" EXIT
  export DISPLAY=:97
  sleep 1
fi
sh 007_PriviNix/tests/mariadb.sh || exit 1
log=$(mktemp)
dotnet build PriviNix.sln -nologo -clp:ErrorsOnly || exit 1
dotnet test PriviNix.sln --no-build -m:1 2>&1 | grep -v -E "warning NU1|Can't find custom attr" | tee "$log"
status=${PIPESTATUS[0]}
passed=$(grep -oE "Passed: +[0-9]+" "$log" | awk '{s += $2} END {print s + 0}')
failed=$(grep -oE "Failed: +[0-9]+" "$log" | awk '{s += $2} END {print s + 0}')
echo "$passed passed, $failed failed"
[ "$status" -eq 0 ] && [ "$failed" -eq 0 ]
