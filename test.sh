#!/usr/bin/env bash
# Sets up Mono, Xvfb and MariaDB where missing, then builds and runs the tests. The tests rebuild
# the database that src/App.config names (erp) from db/schema.sql.
set -euo pipefail
cd "$(dirname "$0")"
db/setup.sh
export MONO_IOMAP=all
xvfb-run -a dotnet test tests/POUpdtIMP.Tests/POUpdtIMP.Tests.vbproj
