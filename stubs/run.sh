#!/bin/sh
# Starts telvivik.exe or telvivikGx.exe from the run folder (made by build.sh) with the stand-ins:
# the web servers (web.sh, reached through http_proxy), the Windows host library (stubs/win32,
# preloaded and mapped by telvivik.exe.config), the Windows fonts (fonts.conf), the Windows
# desktop (desktop.sh), the sound card (asound.conf) and a Chinese Windows code page and culture
# (locale zh_CN.GB2312). Mono runs under the program's own name (a copy of the runtime in run/),
# so the process list shows "telvivik" as Windows would, and telvivik's check for a second copy
# finds it.
# Needs a display: DISPLAY=:99 stubs/run.sh telvivik.exe
top=$(cd "$(dirname "$0")/.." && pwd)
"$top/stubs/web.sh"
"$top/stubs/desktop.sh"
cd "$top/run" || exit 1
export http_proxy=http://127.0.0.1:8118 MONO_IOMAP=all LD_PRELOAD="$top/run/libwin32.so" FONTCONFIG_FILE="$top/stubs/fonts.conf" LANG=zh_CN.GB2312 \
    ALSA_CONFIG_PATH="$top/stubs/asound.conf"
name=$(basename "$1" .exe)
[ -x "$name" ] || cp "$(readlink -f "$(command -v mono)")" "$name"
exec "./$name" "$@"
