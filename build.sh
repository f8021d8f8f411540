#!/usr/bin/env bash
# Builds every part with the dotnet SDK and runs every test project under Mono.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
export MONO_REGISTRY_PATH="${MONO_REGISTRY_PATH:-$(mktemp -d)}"
dotnet build RaldaVo.slnx -nologo -v q -clp:ErrorsOnly
gcc -shared -fPIC -O2 -o stubs/serialline/modemlines.so stubs/serialline/modemlines.c -ldl
# The runner is run from RaldaVo's test folder, which its tests take as the program's folder.
runner=003_RaldaVo/tests/bin/Debug/net48/xunit.console.exe
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :97 -screen 0 1024x768x24 > /dev/null 2>&1 & xvfb=$!
  trap 'kill $xvfb' EXIT
  export DISPLAY=:97
fi
status=0
LD_PRELOAD="$PWD/stubs/serialline/modemlines.so" mono "$runner" $(ls */tests/bin/Debug/net48/*.Tests.dll) -noshadow -parallel none -appdomains denied > .test-output.txt 2>&1 || status=$?
# A test that ends the process (the program's End) leaves no summary: that fails the run.
grep -q "TEST EXECUTION SUMMARY" .test-output.txt || status=1
cat .test-output.txt
passed=0; failed=0
while read -r total errors failedHere; do
  passed=$((passed + total - errors - failedHere)); failed=$((failed + errors + failedHere))
done < <(sed -n 's/.*Total: *\([0-9]*\), Errors: *\([0-9]*\), Failed: *\([0-9]*\),.*/\1 \2 \3/p' .test-output.txt)
rm -f .test-output.txt
echo "$passed passed, $failed failed"
[ "$status" -eq 0 ] && [ "$failed" -eq 0 ]
