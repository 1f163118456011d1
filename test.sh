#!/usr/bin/env bash
# Builds and starts the site (start.sh), loads the test data and runs the tests against it.
set -euo pipefail
cd "$(dirname "$0")"
./start.sh
PGPASSWORD=insprereq psql -h 127.0.0.1 -U insprereq -d insprereq -v ON_ERROR_STOP=1 -q -f tests/data.sql
dotnet test tests/PageTests
