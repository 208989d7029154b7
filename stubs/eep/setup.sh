#!/bin/sh
# Stand-in for an EEP installation (the simulator itself is not rebuilt here).
# Lays out the folders and resource files that PEX100 reads and writes, copies the sample
# layouts, and writes EEP's registry entries into Mono's file registry:
#   HKLM Software\Trend\EEP <v>.00\EEXP  Directory, VERSION   ($MONO_REGISTRY_PATH/LocalMachine)
#   HKCU Software\Trend\EEP <v>.00\EEXP  ANLPath              ($HOME/.mono/registry/CurrentUser)
# Usage: setup.sh DIR [VERSION[:NUMBER] ...]   e.g. setup.sh /tmp/eep 13 14:655360 (default 13)
set -e
dir=$(mkdir -p "$1" && cd "$1" && pwd); shift
[ $# -gt 0 ] || set -- 13
here=$(cd "$(dirname "$0")" && pwd)
: "${MONO_REGISTRY_PATH:=/etc/mono/registry}"

mkdir -p "$dir/Resourcen/Sounds/Zuege" "$dir/Resourcen/Gleisstile/Gleise" \
         "$dir/Resourcen.Unp/Gleisstile/Gleise" \
         "$dir/Resourcen/Anlagen/Eigene" "$dir/LUA"
cp -r "$here/Signale" "$dir/Resourcen/"
cp -r "$here/Signale" "$dir/Resourcen.Unp/"
cp "$here"/Gleisstile/* "$dir/Resourcen/Gleisstile/Gleise/"
cp "$here"/Anlagen/* "$dir/Resourcen/Anlagen/"
touch "$dir/Resourcen/Sounds/Zuege/Pfiff.wav"

for v in "$@"; do
  num=${v#*:}; [ "$num" = "$v" ] && num=720896
  key="software/trend/eep ${v%%:*}.00/eexp"
  mkdir -p "$MONO_REGISTRY_PATH/LocalMachine/$key" "$HOME/.mono/registry/CurrentUser/$key"
  cat > "$MONO_REGISTRY_PATH/LocalMachine/$key/values.xml" <<XML
<values>
  <value name="Directory" type="string">$dir</value>
  <value name="VERSION" type="int">$num</value>
</values>
XML
  cat > "$HOME/.mono/registry/CurrentUser/$key/values.xml" <<XML
<values>
  <value name="ANLPath" type="string">$dir\Resourcen\Anlagen</value>
</values>
XML
done
