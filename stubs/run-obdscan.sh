#!/bin/sh
# Starts OBDScan 4.20 under Mono on the current display, against the scan tool and vehicle
# stand-in: builds stubs/, starts build/obdtool with its COM3 link in the program's directory
# (001_OBDScanV420/src/bin/Debug/net48, where troublecode.tcf is), runs the program there with
# the preload library and the dllmaps (with-stubs.sh), and stops the stand-in when it ends.
# Connect with "COM3" (serial) or "USB" (FTD2XX stand-in, FTD2XX_PORT points at the same link).
# Usage: stubs/run-obdscan.sh [program args...]   (OBDSCAN_COM=COMn picks another link name)
set -e
here=$(cd "$(dirname "$0")" && pwd)
exe="$here/../001_OBDScanV420/src/bin/Debug/net48/OBDScanV420.exe"
if [ ! -f "$exe" ]; then
	echo "run-obdscan.sh: $exe not found; build the solution first (dotnet build OBDScan.sln)" >&2
	exit 1
fi
dir=$(cd "$(dirname "$exe")" && pwd)
com=${OBDSCAN_COM:-COM3}
make -s -C "$here"

"$here/build/obdtool" -d "$dir" -n "$com" &
tool=$!
trap 'kill "$tool" 2>/dev/null || true; wait "$tool" 2>/dev/null || true' EXIT INT TERM
i=0
while [ ! -L "$dir/$com" ] && [ $i -lt 100 ]; do
	sleep 0.05
	i=$((i + 1))
done

cd "$dir"
set +e
FTD2XX_PORT="$dir/$com" "$here/with-stubs.sh" mono "$exe" "$@"
rc=$?
exit $rc
