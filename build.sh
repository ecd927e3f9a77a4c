#!/usr/bin/env bash
# Builds what the program, its stand-ins and its tests need: the printer stand-in library (gcc),
# the SQL Server stand-in and the program with its tests (dotnet).
set -euo pipefail
cd "$(dirname "$0")"
gcc -shared -fPIC -O2 -o stubs/printer/libbelsariaprinter.so stubs/printer/printer.c
dotnet build stubs/SqlServer/SqlServer.vbproj -nologo -v q
dotnet build tests/ImpressaoBelsaRia.Tests/ImpressaoBelsaRia.Tests.vbproj -nologo -v q
