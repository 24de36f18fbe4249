#!/usr/bin/env bash
# The start command (README): builds DormeTro, starts on this machine what it needs (PostgreSQL and the
# SQL Server stand-in, the SMTP stand-in, the Impinj reader stand-in with its field file), puts this
# machine's settings in place and runs DormeTro under Mono, in an Xvfb display (with openbox) when
# there is none.
# Closing the program (or Ctrl-C) stops what this started.
#   bash start.sh            field file: $READER_FIELD, default /tmp/dormetro-field.txt
set -uo pipefail
cd "$(dirname "$0")"
root=$PWD
export MONO_IOMAP=all

dotnet build 003_DormeTro/src/DormeTro.vbproj -nologo -v q -clp:ErrorsOnly || exit 1
dotnet build stubs/LLRPReader/LLRPReader.csproj -nologo -v q -clp:ErrorsOnly || exit 1
stubs/services.sh start || exit 1

field=${READER_FIELD:-/tmp/dormetro-field.txt}
touch "$field"
dotnet stubs/LLRPReader/bin/Debug/net10.0/LLRPReader.dll "$field" 5084 > /tmp/dormetro-reader.log 2>&1 &
reader=$!
trap 'kill $reader 2>/dev/null; "$root/stubs/services.sh" stop' EXIT

cd 003_DormeTro/src/bin/Debug/net48
if [ -n "${DISPLAY:-}" ]; then
    mono DormeTro.exe
else
    # openbox, a window manager, lets the main window open maximized as the program asks.
    xvfb-run -a -s "-screen 0 1280x1024x24" bash -c '(openbox >/dev/null 2>&1 &); exec mono DormeTro.exe'
fi
