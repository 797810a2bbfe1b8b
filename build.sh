#!/usr/bin/env bash
# Builds every part (LorleLio.sln) and runs the tests under Mono; ends with "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all LANG=de_DE.UTF-8
dotnet build LorleLio.sln -v q -nologo || exit 1
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net472"
# The stand-ins of SQL Server and of the vendor's web services, started on fresh data for each test class.
standins() {
  kill $sqlpid $wspid 2>/dev/null; wait $sqlpid $wspid 2>/dev/null; rm -rf "$data"
  data=$(mktemp -d); cp -r stubs/WebServiceStandIn/server.sql stubs/WebServiceStandIn/files "$data/"
  mono stubs/SqlServerStandIn/bin/Debug/SqlServerStandIn.exe 14330 "$data" 001_LorleLio/src/Database >"$data/sql.log" 2>&1 & sqlpid=$!
  mono stubs/WebServiceStandIn/bin/Debug/WebServiceStandIn.exe 8088 "$data" >"$data/ws.log" 2>&1 & wspid=$!
  sleep 2
}
sqlpid=; wspid=; data=
trap 'kill $sqlpid $wspid 2>/dev/null; rm -rf "$data"' EXIT
passed=0; failed=0; rc=0
# Each test class runs in a runner of its own, on fresh stand-in data: the windows' tests answer dialogs with
# timers, which must not reach another class's dialogs.
for dll in */*Tests/bin/Debug/*.Tests.dll; do
  [ -f "$dll" ] || continue
  # The runner runs from the test's build folder, which thus is Application.StartupPath, the program's folder.
  cp "$runner"/* "$(dirname "$dll")/"
  # Mono aborts the test domain's threads when the runner unloads it after the last test; the timer scheduler's thread,
  # aborted while sorting, ends in an InvalidOperationException that would end the runner before its summary.
  sed -i 's#<runtime>#<runtime><legacyUnhandledExceptionPolicy enabled="1" />#' "$(dirname "$dll")/xunit.console.exe.config"
  for cls in $(grep -ho '^Public Class [A-Za-z0-9_]*Tests' "${dll%%/bin/*}"/*.vb | awk '{print $3}'); do
    # A class whose runner could not set up its connection to the X server (seen now and then, before any test ran
    # in a window) runs once more.
    for try in 1 2; do
      standins
      out=$(timeout 300 xvfb-run -a mono "$(dirname "$dll")/xunit.console.exe" "$dll" -noshadow -class "$(basename "$dll" .dll).$cls" 2>&1); code=$?
      echo "$out" | grep -q 'Could not open display' && [ $try = 1 ] || break
      echo "$cls: no connection to the X server, once more"
    done
    echo "$out"
    line=$(echo "$out" | grep -E 'Total: [0-9]+' | tail -1)
    t=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/'); f=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
    [ -n "$line" ] || { t=1; f=1; }
    passed=$((passed + t - f)); failed=$((failed + f))
    [ $code -eq 0 ] || rc=1
  done
done
echo "$passed passed, $failed failed"
exit $rc
