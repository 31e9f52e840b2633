#!/usr/bin/env bash
# Starts SPMigration under Mono with the stand-ins of stubs/: the Exchange stand-in server on
# 127.0.0.1:8080 over stubs/sample/exchange, the SharePoint stand-in over a fresh copy of
# stubs/sample/sharepoint, and the temp folder setting pointed at a folder beside that copy.
set -e
cd "$(dirname "$0")"
run=${SPMIGRATION_RUN:-/tmp/spmigration}
dotnet build src/SPMigration.vbproj -v q -nologo
dotnet build stubs/ExchangeServer/ExchangeServer.vbproj -v q -nologo
rm -rf "$run" && mkdir -p "$run" && cp -r stubs/sample/sharepoint "$run/"
sed -i "s#<value>.*</value>#<value>$run/temp/</value>#" src/bin/Debug/net48/SPMigration.exe.config
mono stubs/ExchangeServer/bin/Debug/net48/ExchangeServer.exe 8080 stubs/sample/exchange user pass &
trap "kill $!" EXIT
if [ -z "${DISPLAY:-}" ]; then Xvfb :99 -screen 0 1280x800x24 & export DISPLAY=:99; fi
SHAREPOINT_STUB_ROOT="$run/sharepoint" mono src/bin/Debug/net48/SPMigration.exe
