#!/usr/bin/env bash
# Starts the program: the SQL Server stand-in on 127.0.0.1:1433 (if it is not running yet), then
# SIEMI2023.exe under Mono (Swiss German culture, as the code expects; the de_CH.UTF-8 locale must be
# generated, see README) on the display in DISPLAY. MONO_IOMAP makes Mono 6 take a "\" in the program's
# paths as "/" (it no longer folds the case of file names). Build first: dotnet build SIEMI2023.slnx
set -e
cd "$(dirname "$0")"
if ! (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; then
  dotnet stubs/SqlServer/bin/Debug/SqlServerStandIn.dll --port 1433 --data data >data-server.log 2>&1 &
  for i in $(seq 30); do (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 1; done
fi
LANG=de_CH.UTF-8 MONO_IOMAP=all exec mono SIEMI2023/src/bin/SIEMI2023.exe "$@"
