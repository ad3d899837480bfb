#!/usr/bin/env bash
# Starts everything (scripts/start.sh), builds the tests and runs them under mono against the running site.
set -euo pipefail
ROOT=$(cd "$(dirname "$0")/.." && pwd)
"$ROOT/scripts/start.sh"
dotnet build "$ROOT/tests/Tests.vbproj" -nologo -v:q
mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" "$ROOT/tests/bin/Tests.dll"
