#!/bin/bash
# Starts the reminder in a window: builds it and the Beep stand-in (stubs/beep.c), then runs it
# under Mono in the current directory, where it keeps savedaten.ini. Without an X display
# ($DISPLAY) it runs under Xvfb. http_proxy is handed to the program only, not to the build.
set -e
root=$(cd "$(dirname "$0")" && pwd)
proxy=${http_proxy:-}
unset http_proxy HTTP_PROXY
dotnet build "$root/src" -nologo -v q
mkdir -p "$root/stubs/bin"
gcc -shared -fPIC -o "$root/stubs/bin/libbeep.so" "$root/stubs/beep.c"
export LANG=de_DE.UTF-8 LD_PRELOAD="$root/stubs/bin/libbeep.so"
[ -z "$proxy" ] || export http_proxy="$proxy"
run=(mono "$root/src/bin/Debug/net48/WindowsApplication1.exe")
if [ -n "$DISPLAY" ]; then exec "${run[@]}"; else exec xvfb-run -a "${run[@]}"; fi
