#!/bin/sh
# Stand-in install of the link-library host: registers CodeBase (default stubs/codelib/CodeLib.dll) in Mono's registry.
k="${MONO_REGISTRY_PATH:-/etc/mono/registry}/ClassesRoot/clsid/{446bc8ed-3661-432e-876b-6cf971b4fa72}/inprocserver32"
mkdir -p "$k"
echo "<values><value name=\"CodeBase\" type=\"string\">${1:-$(cd "$(dirname "$0")/codelib" && pwd)/CodeLib.dll}</value></values>" > "$k/values.xml"
