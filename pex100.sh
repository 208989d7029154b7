#!/bin/sh
# Builds PEX100, lays out the EEP stand-in (stubs/) and then
#   ./pex100.sh test    runs all tests under Xvfb
#   ./pex100.sh start   starts the program (under Xvfb when no DISPLAY is set)
set -e
cd "$(dirname "$0")"
root=$PWD
work=${PEX100_WORK:-$root/.work}
case "$1" in
  test) proj=tests; work=$root/tests/bin/work ;;
  start) proj=src ;;
  *) echo "usage: $0 test|start" >&2; exit 2 ;;
esac
dotnet build "$proj" -nologo -v q
out=$root/$proj/bin/Debug
stubs/licence/build.sh "$out"
stubs/backslash-links.sh "$out"
if [ "$1" = test ]; then
  # the tests start from the program's shipped data and a new EEP stand-in, in folders of their own
  rm -rf "$out"/Anlagen_100/* "$out"/TempFile/* "$out"/*.txt "$out/Einstellungen" "$work"
  cp -r src/Einstellungen "$out/"
fi
mkdir -p "$out"/Anlagen_100/Lua "$out"/Anlagen_100/Krz "$out"/Anlagen_100/Pes "$out"/TempFile
export MONO_REGISTRY_PATH="$work/registry" HOME="$work/home" LANG=de_DE.UTF-8 MONO_IOMAP=all
# the EEP stand-in is laid out once; what the program and the user put there stays
[ -d "$work/EEP" ] || stubs/eep/setup.sh "$work/EEP"
cd "$out"
screen="-screen 0 1024x768x24"
if [ "$1" = test ]; then
  exec timeout 1200 xvfb-run -a -s "$screen" mono --debug xunit.console.exe PEX100.Tests.dll -noappdomain -parallel none -verbose
elif [ -n "$DISPLAY" ]; then
  exec mono --debug PEX100.exe
else
  exec xvfb-run -a -s "$screen" mono --debug PEX100.exe
fi
