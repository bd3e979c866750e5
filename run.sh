#!/usr/bin/env bash
# Builds OBDAREN, MSn and the stand-ins; runs the tests; starts the programs.
#   bash run.sh test    build everything and run the tests (under Xvfb)
#   bash run.sh start   start OBDAREN on the current display with its stand-ins
#   bash run.sh msn     start MSn on the current display
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
export MONO_IOMAP=all
export FONTCONFIG_FILE="$ROOT/stubs/fonts/fonts.conf"   # the forms' Cairo font -> Noto Kufi Arabic
DB_PORT=14330

build() {
  dotnet build stubs/SqlServer/SqlServerStandIn.csproj -nologo -v q
  dotnet build src/OBDAREN.csproj -nologo -v q
  dotnet build src/MSn/App.vbproj -nologo -v q
}

printer() {
  bash stubs/cups/setup-printer.sh
}

has_tray() {   # whether a system tray owns this display's _NET_SYSTEM_TRAY_S0 selection
  python3 - <<'PY'
import ctypes as c, sys
x = c.CDLL("libX11.so.6")
x.XOpenDisplay.restype = c.c_void_p
x.XInternAtom.argtypes, x.XInternAtom.restype = [c.c_void_p, c.c_char_p, c.c_int], c.c_ulong
x.XGetSelectionOwner.argtypes, x.XGetSelectionOwner.restype = [c.c_void_p, c.c_ulong], c.c_ulong
d = x.XOpenDisplay(None)
sys.exit(0 if d and x.XGetSelectionOwner(d, x.XInternAtom(d, b"_NET_SYSTEM_TRAY_S0", 0)) else 1)
PY
}

sql_server() {   # $1 = database file; schema and sample data are loaded when the file is new
  local init=()
  [ -f "$1" ] || init=(--init src/db/schema.sql --init src/db/data.sql)
  if ! (exec 3<>/dev/tcp/127.0.0.1/$DB_PORT) 2>/dev/null; then
    dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServerStandIn.dll --port $DB_PORT --db "$1" \
      --user obdaren --password obdaren-local "${init[@]}" > data/sqlserver.log 2>&1 &
    for _ in $(seq 100); do grep -q '^ready' data/sqlserver.log 2>/dev/null && break; sleep 0.2; done
  fi
}

case "${1:-}" in
  test)
    build
    dotnet build tests/OBDAREN.Tests/OBDAREN.Tests.csproj -nologo -v q
    dotnet build tests/MSn.Tests/MSn.Tests.vbproj -nologo -v q
    printer
    runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
    mkdir -p data
    status=0
    xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" \
      tests/OBDAREN.Tests/bin/Debug/net48/OBDAREN.Tests.dll tests/MSn.Tests/bin/Debug/net48/MSn.Tests.dll \
      -noshadow -parallel none -xml data/results.xml || status=$?
    python3 - <<'PY'
import xml.etree.ElementTree as ET
r = ET.parse("data/results.xml").getroot()
passed = sum(int(a.get("passed", 0)) for a in r.iter("assembly"))
failed = sum(int(a.get("failed", 0)) + int(a.get("errors", 0) or 0) for a in r.iter("assembly"))
print(f"{passed} passed, {failed} failed")
PY
    exit $status ;;
  start)
    build
    mkdir -p data
    printer
    sql_server data/obdaren.db
    python3 stubs/Portal/portal.py --port 18080 --key local-portal-key > data/portal.log 2>&1 &
    mono src/bin/Debug/net48/OBDAREN.exe ;;
  msn)
    dotnet build src/MSn/App.vbproj -nologo -v q
    mkdir -p data/msn && cd data/msn    # the capture folder (C:\belvirel\...) lands in the working folder
    has_tray || { trayer & trap "kill $!" EXIT; }   # "හන්ගන්න" puts MSn in the tray; Xvfb has none
    mono ../../src/MSn/bin/Debug/net48/MSn.exe ;;
  *) echo "usage: bash run.sh test|start|msn"; exit 2 ;;
esac
