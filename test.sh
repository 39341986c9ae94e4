#!/usr/bin/env bash
# Builds everything and runs all tests: the warehouse program (VB, mono) and the phone app (C#).
set -uo pipefail
cd "$(dirname "$0")"
status=0
log=$(mktemp)
bash tests/Warehouse.Tests/run.sh 2>&1 | tee -a "$log"; [ "${PIPESTATUS[0]}" -eq 0 ] || status=1
bash tests/Phone.Tests/run.sh 2>&1 | tee -a "$log"; [ "${PIPESTATUS[0]}" -eq 0 ] || status=1
# One closing line for both runners (xunit.console: "Total: N, Errors: E, Failed: F"; dotnet test: "Failed: F, Passed: P").
python3 - "$log" <<'PY'
import re, sys
text = open(sys.argv[1], errors="replace").read()
passed = failed = 0
for total, errors, fail, skip in re.findall(r"Total: (\d+), Errors: (\d+), Failed: (\d+), Skipped: (\d+)", text):
    passed += int(total) - int(errors) - int(fail) - int(skip); failed += int(errors) + int(fail)
for fail, ok in re.findall(r"Failed:\s+(\d+), Passed:\s+(\d+)", text):
    passed += int(ok); failed += int(fail)
print(f"{passed} passed, {failed} failed")
PY
rm -f "$log"
exit $status
