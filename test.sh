#!/usr/bin/env bash
# Builds, starts the site on a scratch copy and free ports, runs the tests, and stops what it started.
set -euo pipefail
cd "$(dirname "$0")"
scratch=$(mktemp -d)
free_port() { python3 -c 'import socket; s = socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])'; }
export DB_PASSWORD=${DB_PASSWORD:-Setup-Wizard-1} SITE=$scratch/site PORT=$(free_port) FCGI_PORT=$(free_port)
trap './start.sh stop; rm -rf "$scratch"' EXIT
./start.sh
SITE_URL=http://127.0.0.1:$PORT SITE_DIR=$SITE dotnet test tests/Tests.vbproj -nologo
