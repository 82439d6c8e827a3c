#!/bin/bash
# Start command: builds the program and the stand-in (stubs/), lays the stand-in beside the
# program (its settings into SQLHelperS.exe.config, the sample database if missing) and starts the
# program through it. A display is needed (Xvfb).
set -e
cd "$(dirname "$0")/.."
dotnet build src/SQLHelperS.vbproj -nologo -v q
dotnet build stubs/SQLHelperS.Stubs.vbproj -nologo -v q
out=src/bin/Debug/net48
cp stubs/bin/Debug/net48/SQLHelperS.Stubs.exe "$out/"
if ! grep -q StubDataFolder "$out/SQLHelperS.exe.config"; then
    part=$(sed '1,/<configuration>/d;/<\/configuration>/,$d' stubs/App.config)
    awk -v part="$part" '/<\/configuration>/{print part} {print}' "$out/SQLHelperS.exe.config" > "$out/config.tmp"
    mv "$out/config.tmp" "$out/SQLHelperS.exe.config"
fi
if [ ! -f "$out/stubdata/sample.db" ]; then
    mkdir -p "$out/stubdata"
    mono "$out/SQLHelperS.Stubs.exe" stubs/sample.sql "$out/stubdata/sample"
fi
cd "$out"
MONO_IOMAP=all exec mono SQLHelperS.Stubs.exe SQLHelperS.exe
