#!/usr/bin/env bash
# Builds both programs and the tests, then runs the tests under Mono inside Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build ixtalia/IXTALIA2Ascend.vbproj -v q -nologo
dotnet build tests/Tests.vbproj -v q -nologo
export MONO_IOMAP=all
cd tests/bin/Debug/net48
# Mono's file dialog opens on the Desktop when the folder it last used is gone (a clone deleted
# since the last run); an existing one keeps the dialog's Open from refusing the tests' file.
export XDG_DESKTOP_DIR="$PWD"
# The program reads its command line at start-up; one that begins with ";" is ignored, so the
# runner is given the test assembly under that name.
cp Tests.dll ";Tests.dll"
out=$(mktemp)
set +e
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  ";Tests.dll" -parallel none -noshadow "$@" | tee "$out"
rc=${PIPESTATUS[0]}
set -e
sed -n 's/.*Total: \([0-9]*\), Errors: [0-9]*, Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3/p' "$out" |
  while read -r t f s; do echo "$((t - f - s)) passed, $f failed, $s skipped"; done
# A program that ends itself (End) stops the runner with no summary and exit code 0.
grep -q "Total: " "$out" || rc=1
rm -f "$out"
exit "$rc"
