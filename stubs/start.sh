#!/usr/bin/env bash
# Starts ValtaVio with the two stand-ins (see README.md): the RMS SQL Server stand-in on
# 127.0.0.1:14330 (login sa / ValtaVio-1, database RMS) and the VALNEVIK company-file stand-in
# (ODBC driver "VALNEVIK ODBC Driver", DSN ValnevikCompany). Their data stays in
# $VALTAVIO_STUBS (default ~/.valtavio-stubs) between starts. Run it under a desktop, or here as
#   xvfb-run -a bash stubs/start.sh
set -euo pipefail
cd "$(dirname "$0")/.."

DATA=${VALTAVIO_STUBS:-$HOME/.valtavio-stubs}
PORT=${VALTAVIO_RMS_PORT:-14330}
mkdir -p "$DATA/rms"

dotnet build -v q -nologo src/ValtaVio.vbproj -o "$DATA/bin/app" >/dev/null
dotnet build -v q -nologo stubs/rms-sql/RmsSql.vbproj -o "$DATA/bin/rms" >/dev/null

[ -f "$DATA/rms/RMS.db" ] || mono "$DATA/bin/rms/RmsSql.exe" --create "$DATA/rms/RMS.db"
mono "$DATA/bin/rms/RmsSql.exe" --port "$PORT" --data "$DATA/rms" --user sa --password ValtaVio-1 &
RMS_PID=$!
trap 'kill $RMS_PID 2>/dev/null' EXIT

sh stubs/valnevik/setup.sh "$DATA/odbc" "$DATA/company.dat" stubs/valnevik/company-sample.sql
export ODBCSYSINI="$DATA/odbc" ODBCINI="$DATA/odbc/odbc.ini" MONO_IOMAP=all

mono "$DATA/bin/app/ValtaVio.exe"
