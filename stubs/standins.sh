#!/usr/bin/env bash
# Starts (or stops) the stand-ins that tries and tests run against, and lays out the product folder:
#   the SQL Server stand-in on 127.0.0.1:$SQL_PORT and, as this machine's default instance, :1433
#   (fresh databases in .run/sqldata),
#   the loyalty (014), Finja (004) and Mosambee (008) service stand-ins on 127.0.0.1:14340, :14350, :14360,
#   CUPS (cupsd, allowed to print to files), for the printer parts, with the backend stubs/cups/tofile
#   (device URI tofile:/PATH) for queues whose output is read back,
#   the product folder .run/product (stubs/install), registered under HKCU\Software\Evvevo.
# Usage: stubs/standins.sh start|stop      (after the build; SQL_PORT defaults to 14330)
set -e
cd "$(dirname "$0")/.."
run=.run
port=${SQL_PORT:-14330}
mkdir -p $run

listening() { (exec 3<>/dev/tcp/127.0.0.1/$1) 2>/dev/null; }

# serve NAME PORT COMMAND...: starts COMMAND unless PORT is taken, and waits for it to listen.
serve() {
    local name=$1 p=$2
    shift 2
    listening $p && return
    "$@" > $run/$name.log 2>&1 &
    echo $! > $run/$name.pid
    for i in $(seq 50); do listening $p && break; sleep 0.1; done
}

case "$1" in
start)
    # CUPS, with queues that may print to files (stubs/wmic holds the wmic stand-in for 001).
    install -m 755 stubs/cups/tofile /usr/lib/cups/backend/tofile
    if ! pgrep -x cupsd > /dev/null; then
        grep -q '^FileDevice Yes' /etc/cups/cups-files.conf || echo 'FileDevice Yes' >> /etc/cups/cups-files.conf
        cupsd
        for i in $(seq 50); do lpstat -r > /dev/null 2>&1 && break; sleep 0.1; done
    fi
    listening $port || rm -rf $run/sqldata
    serve sqlserver $port python3 stubs/sqlserver/tds_server.py $port,1433 $run/sqldata
    serve loyalty 14340 python3 stubs/loyalty/loyalty_server.py 14340
    serve finja 14350 python3 stubs/finja/finja_server.py 14350
    serve mosambee 14360 python3 stubs/mosambee/mosambee_server.py 14360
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
