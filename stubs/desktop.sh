#!/bin/sh
# Stand-in for the Windows desktop: HKCU\Control Panel\Desktop in Mono's registry, its Wallpaper
# naming a picture in run/desktop (a blank placeholder); pictures the program sets as wallpaper are
# reported by SystemParametersInfo in stubs/win32.
top=$(cd "$(dirname "$0")/.." && pwd)
mkdir -p "$top/run/desktop"
[ -f "$top/run/desktop/wallpaper.bmp" ] || cp "$top/stubs/desktop/wallpaper.bmp" "$top/run/desktop/"
key="$HOME/.mono/registry/CurrentUser/control panel/desktop"
[ -f "$key/values.xml" ] && exit 0
mkdir -p "$key"
printf '<values>\n<value name="Wallpaper"\ntype="string">%s</value>\n</values>\n' "$top/run/desktop/wallpaper.bmp" > "$key/values.xml"
