#!/usr/bin/env bash
# Sets up Mono and MariaDB where missing, loads db/schema.sql into database erp the first time,
# builds and opens the Import Purchase screen; a voucher number given as argument opens it.
set -euo pipefail
cd "$(dirname "$0")"
db/setup.sh
mysql -uroot -e "USE erp" 2>/dev/null || { mysql -uroot -e "CREATE DATABASE erp"; mysql -uroot erp < db/schema.sql; }
dotnet build src/MODPOUPDTIMP.vbproj
export MONO_IOMAP=all
mono src/bin/Debug/net48/MODPOUPDTIMP.dll "$@"
