#!/usr/bin/env bash
# Builds everything, starts CUPS with the sample printers' queues (the tests make their own queues,
# SQL Server stand-ins and spool folders; Mono keeps the default printer it first sees, which must
# not go away during the run) and runs the tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
./build.sh
# The program converts dates and numbers with the shop's culture, Portuguese (Brazil).
export LANG=pt_BR.UTF-8 DOTNET_CLI_UI_LANGUAGE=en
stubs/printer/cups cozinha bar
xvfb-run -a dotnet test tests/ImpressaoBelsaRia.Tests --no-build "$@"
