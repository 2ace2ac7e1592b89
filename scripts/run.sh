#!/usr/bin/env bash
# MT0742 をビルドして起動する
set -e
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
source "$ROOT/scripts/setup.sh"
dotnet build "$ROOT/src/MT0742.vbproj" -nologo -v q
cd "$ROOT/src/bin/Debug/net48"
exec mono MT0742.exe "$@"
