#!/bin/sh
# Stand-in for the native parameter-table libraries (Table\NPTPAR10102.dll, Table\UT3_PAR10202.dll,
# Table\UP5_PAR10103.dll) under Mono: builds nptpar.c into OUTDIR/Table as three separate copies,
# puts each family's data file beside its copy, and writes OUTDIR/EXE.config with the <dllmap> and
# <dllentry> entries for every entry bound in src/ParameterTableNativeMethods.vb that the library exports. The config
# file is generated: an existing one is replaced entirely. The project's App.config is not used.
#
# Usage: stubs/nptpar/build.sh OUTDIR [EXE]     (EXE defaults to jpcowelbetorisUTAConv.exe)
set -e
here=$(cd "$(dirname "$0")" && pwd)
out=${1:?usage: build.sh OUTDIR [EXE]}
exe=${2:-jpcowelbetorisUTAConv.exe}
decl=$here/../../src/ParameterTableNativeMethods.vb
[ -f "$decl" ] || { echo "build.sh: $decl not found" >&2; exit 1; }

mkdir -p "$out/Table"
gcc -shared -fPIC -O2 -Wall -o "$out/Table/libNPTPAR10102.so" "$here/nptpar.c"
cp "$out/Table/libNPTPAR10102.so" "$out/Table/libUT3_PAR10202.so"
cp "$out/Table/libNPTPAR10102.so" "$out/Table/libUP5_PAR10103.so"
exports=$(nm -D --defined-only "$out/Table/libNPTPAR10102.so" | awk '{ print $3 }')

{
    printf '%s\n' '<?xml version="1.0" encoding="utf-8"?>' '<configuration>'
    for base in NPTPAR10102 UT3_PAR10202 UP5_PAR10103; do
        cp "$here/$base.txt" "$out/Table/lib$base.txt"
        so="Table/lib$base.so"
        printf '  <dllmap dll="Table\\%s.dll" target="%s">\n' "$base" "$so"
        grep -F "DllImport(\"Table\\$base.dll\", EntryPoint:=\"" "$decl" |
            sed 's/.*EntryPoint:="\([^"]*\)".*/\1/' | awk '!seen[$0]++' |
            while read -r name; do
                c=${name#_}
                c=${c%@*}
                if printf '%s\n' "$exports" | grep -qx "$c"; then
                    printf '    <dllentry dll="%s" name="%s" target="%s"/>\n' "$so" "$name" "$c"
                fi
            done
        printf '  </dllmap>\n'
    done
    printf '%s\n' '</configuration>'
} > "$out/$exe.config"
