#!/usr/bin/env bash
# Starts ImpressaoBelsaRia on this machine. It installs what is missing (the packages CI installs),
# builds, starts the stand-ins of stubs/ (CUPS with the sample printers' queues, the spooler of
# the File.Copy printers, the SQL Server stand-in on localhost:1433 with the database BelsaRia,
# created from db/schema.sql on first start), then runs the program from run/, under Xvfb when
# there is no display. The stand-ins stop when the program closes.
set -euo pipefail
cd "$(dirname "$0")"
pacotes="mono-devel libmono-system-windows-forms4.0-cil libgdiplus xvfb xauth gcc cups printer-driver-cups-pdf poppler-utils"
if ! dpkg -s $pacotes >/dev/null 2>&1; then
    apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y $pacotes
fi
./build.sh
mkdir -p run/data run/spool
export BELSARIA_SPOOL="$PWD/run/spool"
# The shop's Windows runs in Portuguese (Brazil); the program converts dates and numbers with it.
export LANG=pt_BR.UTF-8
stubs/printer/cups cozinha bar
stubs/printer/spooler & spooler=$!
sqlserver="dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll"
[ -f run/data/BelsaRia.db ] || $sqlserver --data run/data --database BelsaRia --script db/schema.sql
$sqlserver --port 1433 --data run/data > run/sqlserver.log 2>&1 & servidor=$!
trap 'kill $spooler $servidor 2>/dev/null' EXIT
cd run
if [ -n "${DISPLAY:-}" ]; then
    mono ../src/bin/Debug/net48/ImpressaoBelsaRia.exe
else
    xvfb-run -a -s "-screen 0 1280x1024x24" mono ../src/bin/Debug/net48/ImpressaoBelsaRia.exe
fi
