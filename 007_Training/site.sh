#!/bin/bash
# Starts or stops the training site on this machine: ./007_Training/site.sh start|stop
# start: the SQL Server stand-in on App_Data/Training.db (created from App_Data/Training.sql),
# the mail stand-in writing into src/mail, fastcgi-mono-server4 serving src as / and
# stubs/GarreRio as /tryientry, and nginx on http://127.0.0.1:8080/.
set -e
repo=$(cd "$(dirname "$0")/.." && pwd)
site=$repo/007_Training/src
run=/tmp/training-site
stop() {
    for p in nginx fastcgi smtp sql; do
        [ -f $run/$p.pid ] && kill "$(cat $run/$p.pid)" 2>/dev/null || true
        rm -f $run/$p.pid
    done
}
wait_port() {
    i=0
    until (echo > /dev/tcp/127.0.0.1/$1) 2>/dev/null; do
        i=$((i+1)); [ $i -gt 120 ] && { echo "port $1 did not open" >&2; exit 1; }; sleep 0.5
    done
}
case "$1" in
start)
    stop
    mkdir -p $run
    "$repo/stubs/TextOdbc/build.sh" > /dev/null
    getent hosts smtphost > /dev/null || echo "127.0.0.1 smtphost" >> /etc/hosts
    [ -f "$repo/stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" ] || dotnet build -v q "$repo/stubs/SqlServer" > /dev/null
    [ -f "$repo/stubs/Smtp/bin/Debug/net10.0/Smtp.dll" ] || dotnet build -v q "$repo/stubs/Smtp" > /dev/null
    [ -f "$site/bin/Training.dll" ] || dotnet build -v q "$site/App.vbproj" > /dev/null
    nohup dotnet "$repo/stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" "$site/App_Data/Training.db" "$site/App_Data/Training.sql" 1433 > $run/sql.log 2>&1 &
    echo $! > $run/sql.pid
    nohup dotnet "$repo/stubs/Smtp/bin/Debug/net10.0/Smtp.dll" 2525 "$site/mail" > $run/smtp.log 2>&1 &
    echo $! > $run/smtp.pid
    wait_port 1433
    cd "$site"
    MONO_IOMAP=all ODBCSYSINI="$repo/stubs/TextOdbc" nohup fastcgi-mono-server4 "/applications=/:$site/,/tryientry:$repo/stubs/GarreRio/" /socket=tcp:127.0.0.1:9000 > $run/fastcgi.log 2>&1 &
    echo $! > $run/fastcgi.pid
    wait_port 9000
    nginx -p "$repo/" -c "$repo/007_Training/nginx.conf"
    wait_port 8080
    curl -s -o /dev/null --max-time 300 http://127.0.0.1:8080/login.aspx || true
    echo "Training site: http://127.0.0.1:8080/ (stop with $0 stop)"
    ;;
stop)
    stop
    ;;
*)
    echo "usage: $0 start|stop" >&2; exit 2
    ;;
esac
