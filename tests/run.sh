#!/bin/bash
# Builds the whole solution and runs every test under Mono in a virtual display.
set -e -o pipefail
cd "$(dirname "$0")/.."
dotnet build XslMapper.slnx -nologo -v q
export MONO_IOMAP=all
out=$(mktemp)
# The runner sits beside the tests, so the programs' files copied there are beside "the program"
# (Application.StartupPath); HOME is a fresh folder, so registry, recent files and trial start anew.
cp -u ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.{console.exe,console.exe.config,runner.*.dll} tests/bin/Debug/net48/
HOME=$(mktemp -d) xvfb-run -a mono tests/bin/Debug/net48/xunit.console.exe tests/bin/Debug/net48/Tests.dll -noappdomain -parallel none "$@" | tee "$out"
OUT="$out" python3 - <<'PY'
import os, re
m = re.search(r"Total: (\d+), Errors: (\d+), Failed: (\d+), Skipped: (\d+)", open(os.environ["OUT"]).read())
t, e, f, s = map(int, m.groups())
print(f"{t - e - f - s} passed, {e + f} failed, {s} skipped")
PY
