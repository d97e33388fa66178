#!/usr/bin/env bash
# ./run.sh start: installs, builds and starts the site (see README.md); ./run.sh test: also runs the tests.
set -e
cd "$(dirname "$0")"
site=$PWD/WorkOrders/src
run=$PWD/.run
export WO_DB=$site/App_Data/WorkOrders.db MAIL_LOG=$run/mail.log

dpkg -s mono-fastcgi-server4 nginx-light sqlite3 python3 curl >/dev/null 2>&1 || {
    apt-get update -qq
    apt-get install -y -qq mono-fastcgi-server4 nginx-light sqlite3 python3 curl
}
dotnet build WorkOrders/src/WorkOrders.csproj

stop() {
    [ -f "$run/nginx.pid" ] && nginx -c "$run/nginx.conf" -s stop || true
    pkill -f "127.0.0.1:2525|tcp:127.0.0.1:9000" && sleep 1 || true
}
stop
[ "$1" = test ] && trap stop EXIT
mkdir -p "$run"
rm -f "$WO_DB"
sqlite3 "$WO_DB" < "$site/App_Data/WorkOrders.sql"
python3 -u -m smtpd -n -c DebuggingServer 127.0.0.1:2525 > "$MAIL_LOG" 2>&1 &
fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:9000 > "$run/fastcgi.log" 2>&1 &
cat > "$run/nginx.conf" <<EOF
pid $run/nginx.pid;
events {}
http {
    server {
        listen 127.0.0.1:8080;
        root $site;
        include /etc/nginx/fastcgi.conf;
        location / { fastcgi_pass 127.0.0.1:9000; }
    }
}
EOF
nginx -c "$run/nginx.conf"
curl -sf -o /dev/null --retry 30 --retry-delay 2 --retry-all-errors "http://127.0.0.1:8080/WOSummary.aspx?WO_ID=1001"

if [ "$1" = test ]; then
    failed=0
    dotnet test ASP/tests/AppTests.vbproj || failed=1
    dotnet test WorkOrders/tests/WorkOrdersTests.csproj || failed=1
    exit $failed
fi
