#!/usr/bin/env bash
# Starts (or stops) the stand-ins that tries and tests run against, and lays out the product folder:
#   the SQL Server stand-in on 127.0.0.1:$SQL_PORT (fresh databases in .run/sqldata),
#   the product folder .run/product (stubs/install), registered under HKCU\Software\Evvevo.
# Usage: stubs/standins.sh start|stop      (after the build; SQL_PORT defaults to 14330)
set -e
cd "$(dirname "$0")/.."
run=.run
port=${SQL_PORT:-14330}
mkdir -p $run
case "$1" in
start)
    if ! (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null; then
        rm -rf $run/sqldata
        python3 stubs/sqlserver/tds_server.py $port $run/sqldata > $run/sqlserver.log 2>&1 &
        echo $! > $run/sqlserver.pid
        for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null && break; sleep 0.1; done
    fi
    MONO_IOMAP=all mono stubs/install/bin/Debug/Install.exe $run/product 127.0.0.1,$port
    ;;
stop)
    for pidfile in $run/*.pid; do
        [ -f "$pidfile" ] && kill "$(cat "$pidfile")" 2>/dev/null || true
        rm -f "$pidfile"
    done
    ;;
*)
    echo "usage: $0 start|stop" >&2; exit 2 ;;
esac
