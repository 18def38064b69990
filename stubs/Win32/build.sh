#!/bin/bash
# Builds the Windows DLL stand-in (win32.c) into OUTDIR as libuser32.so with libgdi32.so,
# libkernel32.so and libwinmm.so beside it as symbolic links (one loaded library, so a frame
# registered through user32 is the dc that gdi32 draws on). Mono's own configuration sends gdi32 to
# libgdiplus, so the .config of every assembly in OUTDIR that declares gdi32 functions maps gdi32
# to libgdi32.so (Mono looks for it in the assembly's folder).
# Usage: build.sh OUTDIR   (the folder of VideoAssistance.exe)
set -e
[ -d "$1" ] || { echo "usage: $0 OUTDIR" >&2; exit 1; }
gcc -shared -fPIC -O2 -o "$1/libuser32.so" "$(dirname "$0")/win32.c"
for lib in gdi32 kernel32 winmm; do ln -sf libuser32.so "$1/lib$lib.so"; done

for asm in "$1"/*.exe "$1"/*.dll; do
    [ -f "$asm" ] && grep -qa gdi32 "$asm" || continue
    cfg="$asm.config"
    [ -f "$cfg" ] || printf '<?xml version="1.0" encoding="utf-8"?>\n<configuration>\n</configuration>\n' > "$cfg"
    # Replaces a gdi32 mapping of an earlier run by one for both spellings the Declares use.
    sed -i -e '/<dllmap dll="gdi32\(\.dll\)\?"/d' -e 's#</configuration>#  <dllmap dll="gdi32" target="libgdi32.so"/>\n  <dllmap dll="gdi32.dll" target="libgdi32.so"/>\n</configuration>#' "$cfg"
done
