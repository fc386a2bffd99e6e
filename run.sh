#!/usr/bin/env bash
# Starts one program of the suite under Mono, as its users run it, against a scratch copy of the
# stand-in Windows host state in stubs/host (so that no run changes a tracked file).
# Usage: bash run.sh PART [ARGS...]      PART: 001 002 003 004 005 007 009
# STANDIN_HOST, MONO_REGISTRY_PATH and MONO_EVENTLOG_TYPE, when already set, are kept (a store of your own).
set -eu
top=$(cd "$(dirname "$0")" && pwd)
part=$1; shift
case $part in
  001) exe=001_AdapterInfo/src/bin/Debug/net48/AdapterInfo.exe ;;
  002) exe=002_ASI/src/bin/Debug/net48/ASI.exe ;;
  003) exe=003_HideDrive/src/bin/Debug/net48/HideDrive.exe ;;
  004) exe=004_SimpleEncryptor/src/bin/Debug/net48/SimpleEncryptor.exe ;;
  005) exe=005_NetworkBrowser/src/bin/Debug/net48/NetworkBrowser.exe ;;
  007) exe=007_MyNetwork/src/bin/Debug/net48/MyNetwork.exe ;;
  009) exe=009_obleTecWTR/src/bin/Debug/net48/webmirror.exe ;;
  *) echo "unknown part $part" >&2; exit 2 ;;
esac
scratch=$(mktemp -d /tmp/suite-host.XXXXXX)
cp -r "$top/stubs/host/." "$scratch/"
export STANDIN_HOST=${STANDIN_HOST:-$scratch/host.xml}
export MONO_REGISTRY_PATH=${MONO_REGISTRY_PATH:-$scratch/registry}
export MONO_EVENTLOG_TYPE=${MONO_EVENTLOG_TYPE:-local:$scratch/eventlog}
export MONO_IOMAP=all
# Mono keeps HKCU in $HOME/.mono/registry/CurrentUser, not under MONO_REGISTRY_PATH: the program runs with a home whose store is that one.
mkdir -p "$scratch/home/.mono"; ln -s "$MONO_REGISTRY_PATH" "$scratch/home/.mono/registry"; export XAUTHORITY=${XAUTHORITY:-$HOME/.Xauthority} HOME=$scratch/home
echo "host state: $scratch" >&2
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a mono "$top/$exe" "$@"; fi
exec mono "$top/$exe" "$@"
