#!/bin/sh
# Stand-in for the host's setup: writes the registry values that it would write, with this folder
# as the installation folder. Mono keeps HKEY_LOCAL_MACHINE under $MONO_REGISTRY_PATH
# (default /etc/mono/registry).
dir=$(cd "$(dirname "$0")" && pwd)
key=${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/esri/desktop10.0
mkdir -p "$key/coreruntime"
printf '<values>\n<value name="InstallDir"\ntype="string">%s</value>\n</values>\n' "$dir" > "$key/values.xml"
printf '<values>\n<value name="InstallVersion"\ntype="string">10.0</value>\n</values>\n' > "$key/coreruntime/values.xml"
