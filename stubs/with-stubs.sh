#!/bin/sh
# Runs a command (a Mono program or test run) with the stand-ins of stubs/ in place:
# builds them, then runs the command with
#   LD_PRELOAD=stubs/build/libptyioctl.so      modem-line ioctls succeed on the pseudo-terminal
#   MONO_CONFIG=stubs/build/mono.config        dllmaps: FTD2XX.DLL and kernel32 -> stubs/build
#   MONO_IOMAP=all
#   OBDTOOL=stubs/build/obdtool                the scan tool and vehicle, for tests to start
# Usage: stubs/with-stubs.sh command [args...]
set -e
here=$(cd "$(dirname "$0")" && pwd)
make -s -C "$here"
LD_PRELOAD="$here/build/libptyioctl.so${LD_PRELOAD:+:$LD_PRELOAD}"
MONO_CONFIG="$here/build/mono.config"
MONO_IOMAP=all
OBDTOOL="$here/build/obdtool"
export LD_PRELOAD MONO_CONFIG MONO_IOMAP OBDTOOL
exec "$@"
