#!/usr/bin/env bash
# Builds and starts ZalvoTia under Mono, with the update server's stand-in (stubs/MediaUpdates) as its proxy.
set -e
cd "$(dirname "$0")"
dotnet build src -nologo -v q
dotnet build stubs/MediaUpdates -nologo -v q
mkdir -p ~/.mono/registry/CurrentUser/software/microsoft
mono stubs/MediaUpdates/bin/Debug/net48/MediaUpdates.exe 18080 & server=$!
trap 'kill $server' EXIT
MONO_IOMAP=all LANG=en_US.UTF-8 http_proxy=http://127.0.0.1:18080 mono src/bin/Debug/net48/ZalvoTia.exe
