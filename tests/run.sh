#!/usr/bin/env bash
# The test command (README): builds every test project under tests/, starts what the tests need
# (stubs/services.sh), and runs all the tests, each fixture in a process of its own, with NUnit's console
# runner under Mono and Xvfb. It ends with a line "N passed, N failed" and exits non-zero when a test fails.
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
# Each test fixture runs in a Mono process of its own. While the program starts, its splash paints on
# a second UI thread (bwSplashy), and Mono's WinForms now and then crashes (SIGSEGV) or hangs on that:
# a fixture whose process ends by a signal or by the time limit, not with its test results, runs
# again, up to three times in all.
root=$PWD
results="$root/tests/results"
rm -rf "$results" && mkdir -p "$results"
status=0
n=0
cd tests/DormeTro.Tests/bin/Debug/net48
for dll in "${dlls[@]/#/$root/}"; do
    mono "$runner" --inprocess --noheader "--explore=$results/cases.txt;format=cases" "$dll" >/dev/null || status=1
    for fixture in $(sed 's/(.*//; s/\.[^.]*$//' "$results/cases.txt" | sort -u); do
        n=$((n + 1))
        for try in 1 2 3; do
            xvfb-run -a -s "-screen 0 1280x1024x24" timeout -k 10 300 \
                env LD_PRELOAD="$shim" mono "$runner" --inprocess --noheader --result="$results/$n.xml" --where "class == $fixture" "$dll"
            rc=$?
            [ $rc -lt 124 ] && break
            echo "$fixture: Mono ended with status $rc, not with test results (try $try of 3)"
            rm -f "$results/$n.xml"
        done
        [ $rc -eq 0 ] || status=1
    done
done
cd "$root"

FIXTURES=$n python3 - <<'PY'
import os, xml.etree.ElementTree as ET
passed = failed = 0
for n in range(1, int(os.environ['FIXTURES']) + 1):
    try:
        run = ET.parse(f'tests/results/{n}.xml').getroot()
        passed += int(run.get('passed'))
        failed += int(run.get('failed'))
    except Exception as e:
        print(f"fixture run {n} left no result ({e})")
        failed += 1
print(f"{passed} passed, {failed} failed")
PY
exit $status
