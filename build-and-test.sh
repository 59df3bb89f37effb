#!/usr/bin/env bash
# Builds every project of the suite and runs all tests under Mono.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build mPosSuite.sln -nologo -v:q -clp:NoSummary
bash stubs/SqlServer/start.sh
bash stubs/MemberWebSvc/start.sh
bash stubs/MessageHub/start.sh
HQ_DBNAME=mPosBackHqOffice bash stubs/HQWebSvc/start.sh  # the HQ database of the HQ sync tests
export http_proxy=http://127.0.0.1:8112 no_proxy=127.0.0.1,localhost  # the vendor's fixed addresses: the SMS hub and chat stand-in, which hands the upload pages on to the HQ stand-in
bash stubs/EOrderApi/start.sh
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
failed=0; fails=$(mktemp)
for t in tests/*/bin/Debug/*.Tests.dll; do
    # Forms need a display, of a number of its own: an X server of another job on the host can answer the
    # usual :99 first (Xlib tries the abstract socket first) and refuse us. A hung dialog fails the run. A run
    # whose forms could not open their display (now and then seen in torvaBex.Tests, cause not found) runs once more,
    # as does one that Mono ended in a native crash (now and then in libgdiplus' text layout, or as it frees fonts
    # on its way out). A crashed Mono can hang in its crash report, past the timeout too: its run is killed a minute
    # after the report begins, and the log is a file, not a pipe, so that nothing waits on what a run leaves.
    # A run whose tests have finished ("Finished:" printed) and that does not end within a minute is ended, and
    # counts as passed when it printed no failure: seen in CI as mPos.Tests, its last test through and no failure,
    # staying on till the timeout, and here as a double free as libgdiplus freed a font after "Finished:", before
    # the summary.
    for try in 1 2; do
        rc=0; log=/tmp/mpos-test-run.log
        timeout -k 30 1800 xvfb-run -n $((100 + RANDOM % 9000)) -a mono "$runner" "$t" -noshadow -parallel none >"$log" 2>&1 &
        pid=$!  # timeout leads a process group of its own
        while kill -0 $pid 2>/dev/null; do
            if grep -q "Native Crash Reporting" "$log"; then sleep 60; kill -KILL -- -$pid 2>/dev/null || true; fi
            if grep -q "^  Finished: " "$log"; then
                for i in $(seq 1 12); do kill -0 $pid 2>/dev/null && sleep 5; done
                kill -KILL -- -$pid 2>/dev/null || true
            fi
            sleep 5
        done
        wait $pid || rc=1
        if [ $rc != 0 ] && grep -q "^  Finished: " "$log" && ! grep -qE "\[FAIL\]|Errors: [1-9]|Failed: [1-9]" "$log"; then rc=0; fi
        cat "$log"
        [ $rc = 0 ] || ! grep -qE "Could not open display|Native Crash Reporting" "$log" && break
    done
    [ $rc = 0 ] || { failed=1; echo "$(basename "$t") failed" >>"$fails"; }
    grep -aA8 "\[FAIL\]" "$log" >>"$fails" || true
done
# The failures once more at the end, where an output cut to its tail still shows them.
cat "$fails"
exit $failed
