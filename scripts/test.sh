#!/usr/bin/env bash
# Builds the site, makes a fresh test database (doctemplate_test) from src/schema.sql, starts
# the site on 127.0.0.1:8081 and runs the tests against it; stops the site at the end.
set -euo pipefail
cd "$(dirname "$0")/.."
export DB=doctemplate_test PORT=8081 FCGI_PORT=9001 FRESH=1 SAMPLE=0
bash scripts/start.sh
trap 'bash scripts/stop.sh "$DB"' EXIT
export SITE_URL=http://127.0.0.1:$PORT LOG_FOLDER=$PWD/.run/$DB/site/App_Data/Logs
dotnet test tests/Tests.vbproj
