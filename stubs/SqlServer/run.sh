#!/bin/bash
# SQL Server の代わり (stubs/SqlServer) を起こす・止める。
#   run.sh start <port|0> <datadir> [--sample]   起動して待ち、使っているポート番号を出す (動いていれば何もしない)
#   run.sh stop <datadir>                         その datadir の代わりを止める
# スキーマは 006_main/src/Database/<catalog>.sql、見本データは stubs/SqlServer/Sample/<catalog>.sql。
set -e
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
ROOT="$(cd "$HERE/../.." && pwd)"
DLL="$HERE/bin/Debug/SqlServer.dll"

case "$1" in
start)
  PORT="$2"; DATA="$(mkdir -p "$3" && cd "$3" && pwd)"
  PID="$(cat "$DATA/server.pid" 2>/dev/null || true)"
  if [ -n "$PID" ] && kill -0 "$PID" 2>/dev/null; then cat "$DATA/port"; exit 0; fi
  [ -f "$DLL" ] || dotnet build "$HERE/SqlServer.csproj" -nologo -v q -clp:ErrorsOnly >&2
  ARGS=(--schema "$ROOT/006_main/src/Database")
  [ "$4" = "--sample" ] && ARGS+=(--sample "$HERE/Sample")
  rm -f "$DATA/port"
  nohup dotnet "$DLL" "$PORT" "$DATA" "${ARGS[@]}" >"$DATA/server.log" 2>&1 &
  echo $! >"$DATA/server.pid"
  for i in $(seq 100); do [ -s "$DATA/port" ] && break; sleep 0.1; done
  [ -s "$DATA/port" ] || { echo "SqlServer stand-in did not start; see $DATA/server.log" >&2; exit 1; }
  cat "$DATA/port"
  ;;
stop)
  DATA="$2"
  PID="$(cat "$DATA/server.pid" 2>/dev/null || true)"
  [ -n "$PID" ] && kill "$PID" 2>/dev/null || true
  rm -f "$DATA/server.pid"
  ;;
*)
  echo "usage: run.sh start <port|0> <datadir> [--sample] | run.sh stop <datadir>" >&2; exit 2 ;;
esac
