#!/usr/bin/env bash
# Builds everything and runs all tests: the warehouse program (VB, mono) and the phone app (C#).
set -uo pipefail
cd "$(dirname "$0")"
status=0
bash tests/Warehouse.Tests/run.sh || status=1
bash tests/Phone.Tests/run.sh || status=1
exit $status
