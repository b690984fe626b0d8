#!/bin/sh
# Builds the library and everything beside it, then runs the tests (README: "Build and test").
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build src/RalneVik.vbproj
dotnet build stubs/Services/Services.vbproj
dotnet build stubs/Acrobat/AcroRd32.vbproj
dotnet build exemple/Exemple.vbproj
dotnet build tests/Tests.vbproj
PAQUETS=$(dotnet nuget locals global-packages --list | sed "s/^global-packages: //")
timeout 900 xvfb-run -a mono "$PAQUETS/nunit.consolerunner/3.22.0/tools/nunit3-console.exe" tests/bin/Tests.dll --inprocess --work=tests/bin
