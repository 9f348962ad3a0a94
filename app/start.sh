#!/usr/bin/env bash
# Starts the program: builds it if needed, serves the vendor web services from the stand-in
# (stubs/Web, on the WebServices address of app/pms.settings) in the background, runs the
# program under Mono and stops the stand-in when the program ends. Arguments go to the program
# (an optional settings file).
set -euo pipefail
cd "$(dirname "$0")/.."
out=app/bin/Debug
if [ ! -f $out/Pms.exe ] || [ ! -f stubs/Web/bin/Debug/WebStandIn.exe ]; then
  dotnet build app/Pms.vbproj -nologo -v q -clp:ErrorsOnly
  dotnet build stubs/Web/Web.csproj -nologo -v q -clp:ErrorsOnly
fi
mkdir -p $out/cloud
mono stubs/Web/bin/Debug/WebStandIn.exe 5808 $out/cloud >/dev/null &
web=$!
trap 'kill $web' EXIT
MONO_IOMAP=all LANG=en_GB.UTF-8 mono $out/Pms.exe "$@"
