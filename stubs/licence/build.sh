#!/bin/sh
# Builds the licence stand-in (see spsnpex.c) into DIR as libSPSNPEX_x32.so and libSPSNPEX_x64.so,
# where Mono finds them for Declare ... Lib "SPSNPEX_x32.dll" / "SPSNPEX_x64.dll".
set -e
src=$(dirname "$0")/spsnpex.c
gcc -shared -fPIC -o "$1/libSPSNPEX_x32.so" "$src"
cp "$1/libSPSNPEX_x32.so" "$1/libSPSNPEX_x64.so"
