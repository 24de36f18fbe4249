#!/usr/bin/env bash
# The test command (README): builds every test project under tests/, starts what the tests need
# (stubs/services.sh), and runs all the tests with NUnit's console runner under Mono and Xvfb. It ends
# with a line "N passed, N failed" and exits non-zero when a test fails.
set -uo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all

dlls=()
for proj in tests/*/*.Tests.*proj; do
    dotnet build "$proj" -nologo -v q -clp:ErrorsOnly || { echo "build failed: $proj"; exit 1; }
    name=$(basename "${proj%.*}")
    dlls+=("$(dirname "$proj")/bin/Debug/net48/$name.dll")
done

stubs/services.sh start || exit 1

# Mono cannot open a pseudo-terminal as a serial port without this shim (tests/RenleTro.Tests/ptyshim.c).
shim="$PWD/tests/RenleTro.Tests/bin/ptyshim.so"
mkdir -p "$(dirname "$shim")" && cc -shared -fPIC -O2 -o "$shim" tests/RenleTro.Tests/ptyshim.c -ldl || { echo "build failed: ptyshim"; exit 1; }

packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
runner="$packages/nunit.consolerunner/3.22.0/tools/nunit3-console.exe"
# Run where the program runs (start.sh): its output folder holds ItemScanned.wav, which the scan handlers read.
root=$PWD
cd tests/DormeTro.Tests/bin/Debug/net48
xvfb-run -a -s "-screen 0 1280x1024x24" \
    env LD_PRELOAD="$shim" mono "$runner" --inprocess --noheader --result="$root/tests/TestResult.xml" "${dlls[@]/#/$root/}"
status=$?
cd "$root"

python3 - <<'PY'
import xml.etree.ElementTree as ET
try:
    run = ET.parse('tests/TestResult.xml').getroot()
    print(f"{run.get('passed')} passed, {run.get('failed')} failed")
except Exception as e:
    print(f"0 passed, 1 failed  ({e})")
PY
exit $status
