#!/bin/bash
# 全プロジェクトをビルドし、tests/ の全テストを Xvfb の下の Mono で走らせる
set -uo pipefail
cd "$(dirname "$0")"
dotnet build LpSuite.slnx -nologo -v q || exit 1
runner=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
export MONO_IOMAP=all
rc=0; passed=0; failed=0
for t in tests/*/bin/Debug/*.Tests.dll; do
    [ -f "$t" ] || continue
    out=$(cd "$(dirname "$t")" && timeout 900 xvfb-run -a mono "$runner" "$(basename "$t")" -noshadow -parallel none 2>&1) || rc=1
    echo "$out"
    total=$(echo "$out" | sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' | tail -1)
    [ -n "$total" ] || { rc=1; continue; }
    set -- $total
    passed=$((passed + $1 - $2 - $3 - $4)); failed=$((failed + $2 + $3))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] || rc=1
exit $rc
