#!/bin/bash
# プログラムを起こす: ./start.sh (貸出・返却などの本体 main.exe)、./start.sh config (設定ツール prjSPJrConfig.exe)。
# 本体のときは SQL Server の代わりを 127.0.0.1,14330 で見本データ付きで起こす (data/ に置く。動いていればそのまま)。
set -e
cd "$(dirname "$0")"
. ./env.sh
dotnet build Library.sln -nologo -v q -clp:ErrorsOnly >/dev/null
if [ "$1" = "config" ]; then
  exec mono bin/prjSPJrConfig.exe
fi
stubs/SqlServer/run.sh start 14330 data --sample >/dev/null
exec mono bin/main.exe
