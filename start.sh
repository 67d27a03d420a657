#!/usr/bin/env bash
# Builds and starts MailExtractor under Mono, under Xvfb when there is no display.
set -e
cd "$(dirname "$0")"
dotnet build src
run=(mono src/bin/Debug/net48/MailExtractor.exe)
if [ -n "${DISPLAY:-}" ]; then "${run[@]}"; else xvfb-run -a "${run[@]}"; fi
