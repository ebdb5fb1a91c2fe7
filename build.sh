#!/bin/sh
# Builds both programs, the Windows stand-in library and the data into run/, then runs the tests.
# The data step and the tests open forms, so they need a display (DISPLAY, e.g. Xvfb :99).
set -e
top=$(cd "$(dirname "$0")" && pwd)
cd "$top"
dotnet build -nologo -v q 001_telvivikGx/src/telvivikGx.vbproj
dotnet build -nologo -v q 002_telvivik/data/MakeData/MakeData.vbproj
# the tests are built before http_proxy points at the web stand-in, which serves no packages
dotnet build -nologo -v q tests/telvivik.Tests
stubs/web.sh stop
rm -rf run
mkdir -p run
cp -r 002_telvivik/src/bin/Debug/net48/. 001_telvivikGx/src/bin/Debug/net48/. run/
gcc -shared -fPIC -O2 -Wall -o run/libwin32.so stubs/win32/win32.c -ldl
# the new program the update server hands out
mkdir -p stubs/web/updates.example/telvivik
cp run/telvivik.exe stubs/web/updates.example/telvivik/telvivik.txt
MONO_IOMAP=all LD_PRELOAD="$top/run/libwin32.so" mono 002_telvivik/data/MakeData/bin/Debug/net48/MakeData.exe "$top/002_telvivik/data" "$top/run"
# the tests run the program with the stand-ins, as stubs/run.sh does
stubs/web.sh
stubs/desktop.sh
http_proxy=http://127.0.0.1:8118 MONO_IOMAP=all LD_PRELOAD="$top/run/libwin32.so" LD_LIBRARY_PATH="$top/run" \
    FONTCONFIG_FILE="$top/stubs/fonts.conf" ALSA_CONFIG_PATH="$top/stubs/asound.conf" dotnet test -nologo --no-build tests/telvivik.Tests
