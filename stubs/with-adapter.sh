#!/usr/bin/env bash
# Stand-in for the RAPTOR II HS adapter, which these machines lack: runs COMMAND with the
# stand-in adapter (stubs/RaptorAdapter) on one end of a socat pseudo-terminal pair and the other
# end registered as \Device\VCP0 in a new Mono registry (MONO_REGISTRY_PATH), with ptymodem.c
# preloaded so that Mono's SerialPort opens it. RAPTOR_UNITS names another units file; the
# stand-in's log is at RAPTOR_ADAPTER_LOG. Returns COMMAND's exit code.
# Usage: stubs/with-adapter.sh COMMAND...
set -eu
stubs=$(cd "$(dirname "$0")" && pwd)
work=$(mktemp -d)
pids=()
trap 'kill "${pids[@]}" 2>/dev/null; rm -rf "$work"' EXIT

gcc -shared -fPIC -o "$work/ptymodem.so" "$stubs/ptymodem.c" -ldl
dotnet build -nologo -v q "$stubs/RaptorAdapter" >"$work/build.log" || { cat "$work/build.log"; exit 1; }

export MONO_REGISTRY_PATH=$work/registry
export RAPTOR_ADAPTER_LOG=$work/adapter.log
socat pty,raw,echo=0,link="$work/adapter" pty,raw,echo=0,link="$work/ttyVCP0" 2>"$work/socat.log" &
pids+=($!)
for _ in $(seq 50); do [ -e "$work/adapter" ] && [ -e "$work/ttyVCP0" ] && break; sleep 0.1; done
mono "$stubs/RaptorAdapter/bin/Debug/net48/RaptorAdapter.exe" "$work/adapter" "$work/ttyVCP0" \
    "${RAPTOR_UNITS:-$stubs/units.txt}" >"$RAPTOR_ADAPTER_LOG" 2>&1 &
pids+=($!)
for _ in $(seq 100); do grep -rqs 'VCP0' "$MONO_REGISTRY_PATH" && break; sleep 0.1; done
grep -rqs 'VCP0' "$MONO_REGISTRY_PATH" || { echo "the stand-in adapter did not register its port" >&2; cat "$RAPTOR_ADAPTER_LOG" >&2; exit 1; }

set +e
LD_PRELOAD=$work/ptymodem.so "$@"
exit $?
