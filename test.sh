#!/usr/bin/env bash
# Builds everything and runs all tests under Mono; the last line is "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")"
source ./prepare.sh
work=$(mktemp -d)
export FLOWWER_INSTANZ=testinstanz FLOWWER_TOKEN=testtoken FLOWWER_ABLAGE=$work/flowwer/ablage
bash stubs/FlowwerServer/setup.sh "$FLOWWER_INSTANZ" "$FLOWWER_TOKEN" "$FLOWWER_ABLAGE" || exit 1
# The tests write the settings key of the registry: they run with a home of their own, so that the
# user's settings stay as they are (Mono keeps the registry under ~/.mono/registry).
mkdir -p "$work/home" && ln -s "$HOME/.config" "$work/home/.config"
HOME=$work/home MONO_IOMAP=all dotnet test tests/Mail2Disk.Tests -c Release --no-build \
  --logger "trx;LogFileName=$work/ergebnis.trx"
kill "$(cat "$HOME/.config/.mono/httplistener/flowwer-stand-in.pid")" ${xvfb_pid:-} 2>/dev/null
passed=$(grep -o '<UnitTestResult [^>]*outcome="Passed"' "$work/ergebnis.trx" 2>/dev/null | wc -l)
failed=$(grep -o '<UnitTestResult [^>]*outcome="Failed"' "$work/ergebnis.trx" 2>/dev/null | wc -l)
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
