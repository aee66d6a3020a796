#!/usr/bin/env bash
# Builds ListFolderContents into out/app with the stand-ins of stubs/ beside it (Excel, user32)
# and starts it under Mono.
set -e
cd "$(dirname "$0")/.."
dotnet build src -o out/app -v q --nologo
dotnet build stubs/Excel -o out/app -v q --nologo
bash stubs/place.sh out/app
exec mono out/app/ListFolderContents.exe
