#!/bin/bash
# Starts WelteRel.exe with the stand-ins of this folder (README): the service stand-in on a free
# port with a store folder ($WELTEREL_STORE, default stubs/store), http_proxy pointing at it, this
# folder on PATH (CMD for makecab) and the program's folder on LD_LIBRARY_PATH (libadvpack.so).
# Runs under xvfb-run -a where no DISPLAY is set, and stops the stand-in afterwards. Builds nothing.
here=$(cd "$(dirname "$0")" && pwd)
bin=$here/../src/bin/Debug/net48
store=${WELTEREL_STORE:-$here/store}
mkdir -p "$store"
portfile=$(mktemp)
mono "$here/ServiceStandIn/bin/Debug/net48/ServiceStandIn.exe" 0 "$store" 86400 > "$portfile" &
pid=$!
trap 'kill $pid 2>/dev/null; rm -f "$portfile"' EXIT
for _ in $(seq 100); do [ -s "$portfile" ] && break; sleep 0.1; done
export http_proxy=http://127.0.0.1:$(head -1 "$portfile")
export PATH="$here:$PATH" LD_LIBRARY_PATH="$bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
if [ -z "$DISPLAY" ]; then
  xvfb-run -a mono "$bin/WelteRel.exe" "$@"
else
  mono "$bin/WelteRel.exe" "$@"
fi
