#!/bin/bash
# Builds the whole solution and runs every test under Mono in a virtual display.
set -e -o pipefail
cd "$(dirname "$0")/.."
dotnet build XslMapper.slnx -nologo -v q
export MONO_IOMAP=all
out=$(mktemp)
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tests.dll -noappdomain -parallel none "$@" | tee "$out"
OUT="$out" python3 - <<'PY'
import os, re
m = re.search(r"Total: (\d+), Errors: (\d+), Failed: (\d+), Skipped: (\d+)", open(os.environ["OUT"]).read())
t, e, f, s = map(int, m.groups())
print(f"{t - e - f - s} passed, {e + f} failed, {s} skipped")
PY
