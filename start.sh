#!/usr/bin/env bash
# Starts ZapBing as its users start it, here on Mono: builds it when needed, sets up what Windows
# would have (the Temp folder under the profile, My Pictures, the registry keys that Windows always
# has), then runs it, inside Xvfb when there is no display.
set -e
cd "$(dirname "$0")"
dotnet build src -c Release -v quiet -nologo >/dev/null
export TMPDIR="$HOME/AppData/Local/Temp"
mkdir -p "$TMPDIR" "$HOME/Pictures" \
  "$HOME/.mono/registry/CurrentUser/control panel/desktop" \
  "$HOME/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/run"
program="$PWD/src/bin/Release/net48/ZapBing.exe"
if [ -n "${DISPLAY:-}" ]; then
  exec mono "$program" "$@"
fi
exec xvfb-run -a -s "-screen 0 1920x1080x24" mono "$program" "$@"
