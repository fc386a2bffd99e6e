#!/usr/bin/env bash
# Builds the suite: the native stand-ins (stubs/native/*.c, gcc) and every project of Suite.slnx.
# "bash build.sh test" then runs every test assembly (tests/*) under Mono with NUnit, inside xvfb-run,
# and prints "N passed, N failed"; it exits non-zero when the build or a test fails.
set -eu
cd "$(dirname "$0")"
for c in stubs/native/*.c; do
  [ -e "$c" ] || continue
  gcc -shared -fPIC -O2 -Wall -o "stubs/native/$(basename "$c" .c).so" "$c"
done
dotnet build Suite.slnx -nologo -v q -clp:ErrorsOnly
[ "${1:-}" = test ] || exit 0

runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/nunit.consolerunner/3.16.3/tools/nunit3-console.exe)
export MONO_IOMAP=all
# Mono's dialogs keep their last folder in $HOME/.mono/mwf_config; a folder since removed makes the file dialog
# stop on a message box that no test answers. The tests run with a home of their own.
export HOME=$(mktemp -d /tmp/suite-test-home.XXXXXX)
rm -rf .test-results; mkdir -p .test-results
passed=0; failed=0; status=0
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  name=$(basename "$dll" .dll)
  xml=".test-results/$name.xml"
  timeout 900 xvfb-run -a mono "$runner" "$dll" --noheader --labels=Off --result="$xml" || rc=$?
  # NUnit's agent process now and then breaks off ("Connection closed") and the result holds no counts, or
  # (seen once) the display that xvfb-run started could not be opened: such a run, and only such, is run once more.
  if ! grep -q ' total="' "$xml" 2>/dev/null || grep -q 'Could not open display' "$xml"; then
    echo "$name: the runner ended without a result or without a display; running it again"
    rc=0; timeout 900 xvfb-run -a mono "$runner" "$dll" --noheader --labels=Off --result="$xml" || rc=$?; fi
  [ "${rc:-0}" = 0 ] || status=1; rc=0
  if grep -q ' total="' "$xml" 2>/dev/null; then
    p=$(grep -m1 -o ' passed="[0-9]*"' "$xml" | tr -dc 0-9); f=$(grep -m1 -o ' failed="[0-9]*"' "$xml" | tr -dc 0-9)
    passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0}))
  else
    echo "$name: no result"; failed=$((failed + 1)); status=1
  fi
done
echo "$passed passed, $failed failed"
[ "$failed" = 0 ] && exit $status || exit 1
