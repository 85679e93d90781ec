#!/usr/bin/env bash
# ビルドして xunit.console を出力フォルダーで Mono (Xvfb) により実行する
set -uo pipefail
cd "$(dirname "$0")"
dotnet build tests.vbproj -nologo -v q || exit 1
cd bin/Debug/net48
export LANG=ja_JP.UTF-8 MONO_IOMAP=all
xvfb-run -a mono xunit.console.exe tests.dll -parallel none -noappdomain "$@" | tee /tmp/h2507mt-tests.log
rc=${PIPESTATUS[0]}
# 集計行 (Total: n, Errors: e, Failed: f, Skipped: s) を "N passed, N failed" に直す
grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' /tmp/h2507mt-tests.log | tail -1 |
  awk -F'[:,] *' '{ printf "%d passed, %d failed, %d skipped\n", $2-$4-$6-$8, $4+$6, $8 }'
exit $rc
