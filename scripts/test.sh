#!/usr/bin/env bash
# Builds and starts everything (scripts/start.sh, with db/ loaded afresh), loads the tests' data, runs the tests, stops.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
"$root/scripts/start.sh" --db-nueva
trap '"$root/scripts/stop.sh"' EXIT
mariadb QVTA_FV < "$root/tests/data.sql"
dotnet test "$root/tests/BraneNor.Tests.vbproj" -nologo
