#!/usr/bin/env bash
# Builds the phone app, its desktop head and these tests, then runs them. Exits non-zero on failure.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Phone.Tests.csproj -nologo -v q
dotnet test Phone.Tests.csproj --no-build -nologo
