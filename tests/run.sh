#!/usr/bin/env bash
# Builds ZapBing and its tests, then runs them under Mono inside Xvfb (1920x1080), in a new profile
# of their own set up as start.sh sets one up; ends with the line "N passed, N failed".
set -e
cd "$(dirname "$0")/.."
dotnet build tests/ZapBing.Tests -c Release -v quiet -nologo
bin="$PWD/tests/ZapBing.Tests/bin/Release/net48"
export HOME="$(mktemp -d /tmp/zapbing-home.XXXXXX)"
export TMPDIR="$HOME/AppData/Local/Temp"
mkdir -p "$TMPDIR" "$HOME/Pictures" \
  "$HOME/.mono/registry/CurrentUser/control panel/desktop" \
  "$HOME/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/run"
set +e
xvfb-run -a -s "-screen 0 1920x1080x24" mono "$bin/nunit3-console.exe" --inprocess --noheader \
  --result="$HOME/TestResult.xml" "$bin/ZapBing.Tests.dll" "$@"
status=$?
set -e
counts=$(grep -m1 -o '<test-run [^>]*' "$HOME/TestResult.xml" 2>/dev/null || true)
passed=$(echo "$counts" | grep -o ' passed="[0-9]*"' | tr -dc 0-9)
failed=$(echo "$counts" | grep -o ' failed="[0-9]*"' | tr -dc 0-9)
echo "${passed:-0} passed, ${failed:-0} failed"
[ -n "${KEEP_HOME:-}" ] || rm -rf "$HOME"
exit $status
