#!/usr/bin/env bash
# Builds the whole suite and runs every test under Mono, with the site stand-in serving the data
# file that the tests write.
set -eu -o pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all LANG=C.UTF-8
work=$(mktemp -d)
echo '{}' > "$work/site.json"
port=18118
python3 stubs/taobao_site.py "$work/site.json" $port &
site=$!
trap 'kill $site; rm -rf "$work"' EXIT
dotnet build TaoBao.slnx
status=0
export http_proxy=http://127.0.0.1:$port TAOBAO_SITE_DATA=$work/site.json
packages=$(dotnet nuget locals global-packages --list | sed -n 's/^global-packages: //p')
timeout 1800 xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/TaoBaoCommon.Tests/bin/Debug/net48/TaoBaoCommon.Tests.dll \
    tests/TaoBao.Tests/bin/Debug/net48/TaoBao.Tests.dll -parallel none | tee "$work/out" || status=$?
awk '/GRAND TOTAL:/ { print $3 - $4 - $5 - $6 " passed, " $4 + $5 " failed, " $6 " skipped" }' "$work/out"
exit $status
