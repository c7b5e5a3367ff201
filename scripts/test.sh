#!/usr/bin/env bash
# Builds, starts the database and web host (scripts/start.sh), runs the tests, stops them.
set -uo pipefail
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
export PORT="${PORT:-8080}" DB_PORT="${DB_PORT:-3307}"
export BASE_URL="http://127.0.0.1:$PORT/"
export SHOPAID_CONNECTION="Server=127.0.0.1;Port=$DB_PORT;Database=shopaid;User ID=shopaid;Password=shopaid;IgnoreCommandTransaction=true;AllowUserVariables=true"
"$ROOT/scripts/start.sh" || exit 1
dotnet test "$ROOT/tests/Tests.vbproj" "$@"
rc=$?
"$ROOT/scripts/stop.sh"
exit $rc
