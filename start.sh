#!/usr/bin/env bash
# Builds and starts MailExtractor under Mono (under Xvfb when there is no display), with the
# directory replacement stubs/PagineGialle running on 127.0.0.1:$PORT as its HTTP proxy.
set -e
cd "$(dirname "$0")"
PORT=${PORT:-8090}
dotnet build stubs/PagineGialle
dotnet build src
mono stubs/PagineGialle/bin/Debug/net48/PagineGialle.exe "$PORT" &
trap 'kill $!' EXIT
export http_proxy=http://127.0.0.1:$PORT
run=(mono src/bin/Debug/net48/MailExtractor.exe)
if [ -n "${DISPLAY:-}" ]; then "${run[@]}"; else xvfb-run -a "${run[@]}"; fi
