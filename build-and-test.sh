#!/usr/bin/env bash
# Builds every part and runs every test assembly under Mono in Xvfb; results go to test-results/.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
status=0
for project in 00*/src/*.*proj 00*/example/*.*proj 00*/tests/*.*proj; do
    dotnet build "$project" -nologo -v q || status=1
done
rm -rf test-results && mkdir test-results
for tests in 00*/tests/bin/Debug/net48/*.Tests.dll; do
    dir=$(dirname "$tests")
    name=$(basename "$tests" .dll)
    # Now and then the fresh Xvfb refuses the first connection; only that run is started again.
    for attempt in 1 2; do
        timeout 900 xvfb-run -a mono "$dir/xunit.console.exe" "$tests" -parallel none -noshadow \
            -xml "test-results/$name.xml" > "test-results/$name.log" 2>&1
        rc=$?
        grep -q "Could not open display" "test-results/$name.log" || break
    done
    cat "test-results/$name.log"
    [ $rc -eq 0 ] || status=1
done
exit $status
