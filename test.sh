#!/bin/bash
# ソリューションをビルドし、すべてのテストを Mono + Xvfb で実行する。最後に "N passed, N failed" を出す。
set -e
cd "$(dirname "$0")"
. ./env.sh
dotnet build Library.sln -nologo -v q -clp:ErrorsOnly
# テスト用の SQL Server 代替を空いたポートで、新しいデータフォルダで起動する
SQLDATA="$(mktemp -d)"
export LIBRARY_SQL_PORT="$(stubs/SqlServer/run.sh start 0 "$SQLDATA")"
trap 'stubs/SqlServer/run.sh stop "$SQLDATA"; rm -rf "$SQLDATA"' EXIT
RUNNER="$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: //')xunit.runner.console/2.9.3/tools/net472"
cp "$RUNNER"/*.dll "$RUNNER"/xunit.console.exe* tests/bin/
set +e
mono tests/bin/xunit.console.exe tests/bin/*Tests.dll -noappdomain -parallel none -xml tests/bin/results.xml
rc=$?
set -e
python3 - tests/bin/results.xml <<'PY' | tee tests/bin/summary.txt
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().findall('assembly')
print('%d passed, %d failed' % (sum(int(x.get('passed')) for x in a), sum(int(x.get('failed')) + int(x.get('errors', 0)) for x in a)))
PY

exit $rc
