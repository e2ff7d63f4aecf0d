#!/usr/bin/env bash
# Builds every project of Enterprise.sln and runs every test project under tests/ with
# xunit.runner.console (net48) under mono inside xvfb-run. Last line: "N passed, N failed".
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
# ./test.sh Name.Tests builds and runs that test project alone.
if [ $# -gt 0 ]; then
  projects=$(ls tests/"$1"/*.??proj)
  dotnet build $projects -c Release -nologo -v q -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }
else
  projects=$(grep -o 'tests\\[^"]*proj' Enterprise.sln | tr '\\' /)
  dotnet build Enterprise.sln -c Release -nologo -v q -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }
fi
runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48 2>/dev/null | head -1)
out=$(mktemp -d)
passed=0; failed=0
for proj in $projects; do
  name=$(basename "$proj" | sed 's/\.[a-z]*proj$//')
  dll=$(dirname "$proj")/bin/Release/net48/$name.dll
  if [ ! -f "$dll" ]; then echo "missing $dll"; failed=$((failed + 1)); continue; fi
  timeout 900 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner/xunit.console.exe" "$dll" -parallel none -noappdomain -xml "$out/$name.xml" ${XUNIT_ARGS:-}
  if [ -f "$out/$name.xml" ]; then
    p=$(grep -o '<assembly [^>]*' "$out/$name.xml" | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*')
    f=$(grep -o '<assembly [^>]*' "$out/$name.xml" | grep -o ' failed="[0-9]*"' | grep -o '[0-9]*')
    e=$(grep -o '<assembly [^>]*' "$out/$name.xml" | grep -o ' errors="[0-9]*"' | grep -o '[0-9]*')
    passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0} + ${e:-0}))
  else
    failed=$((failed + 1))
  fi
done
rm -rf "$out"
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
