#!/usr/bin/env bash
# Starts the add-in in the stand-in Excel host, with the stand-in data and translation server
# on 127.0.0.1 as its proxy. usage: bash stubs/start.sh <file.csv> [active cell, e.g. B3]
set -e
stubs=$(cd "$(dirname "$0")" && pwd)
dotnet build -nologo -v q "$stubs/ExcelHost/ExcelHost.vbproj" >&2
dotnet build -nologo -v q "$stubs/DataService/DataService.vbproj" >&2
port=${DATASERVICE_PORT:-8931}
mkdir -p /tmp/manual_upload_share "$HOME/Desktop"
mono "$stubs/DataService/bin/Debug/net48/DataService.exe" "$port" "$stubs/DataService/data" &
trap "kill $!" EXIT
export http_proxy=http://127.0.0.1:$port MONO_IOMAP=all UserName=${UserName:-$(id -un)} UserDomain=${UserDomain:-$(hostname)}
mono "$stubs/ExcelHost/bin/Debug/net48/ExcelHost.exe" "$@"
