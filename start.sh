#!/usr/bin/env bash
# Builds and starts MailExtractor under Mono (under Xvfb when there is no display), with the
# directory replacement stubs/PagineGialle running on 127.0.0.1:$PORT as its HTTP proxy and the
# Excel stand-in stubs/Excel beside the exe.
set -e
cd "$(dirname "$0")"
PORT=${PORT:-8090}
dotnet build stubs/PagineGialle
dotnet build stubs/Excel
dotnet build src
cp stubs/Excel/bin/Debug/net48/*.dll src/bin/Debug/net48/
mono stubs/PagineGialle/bin/Debug/net48/PagineGialle.exe "$PORT" &
trap 'kill $!' EXIT
export http_proxy=http://127.0.0.1:$PORT
run=(mono src/bin/Debug/net48/MailExtractor.exe)
if [ -n "${DISPLAY:-}" ]; then "${run[@]}"; else xvfb-run -a "${run[@]}"; fi
