#!/usr/bin/env bash
# Builds everything, starts CUPS (the tests make their own queues, SQL Server stand-ins and spool
# folders) and runs the tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
./build.sh
stubs/printer/cups
xvfb-run -a dotnet test tests/ImpressaoBelsaRia.Tests --no-build "$@"
