#!/usr/bin/env bash
# Builds the Patient Tracking Entry site into build/ and serves it on 127.0.0.1.
#   ./site.sh start   build, start PostgreSQL, the FastCGI server and nginx, print the page's URL
#   ./site.sh test    start, then run the tests against the running site
#   ./site.sh stop    stop the FastCGI server and nginx
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD
url=http://127.0.0.1:8080

build() {
    dotnet build src/App.vbproj -nologo -v q
    rm -rf build/site
    mkdir -p build/site/bin build/site/NS build/log build/tmp
    cp -r src/site/. build/site/
    cp src/bin/Debug/net48/*.dll build/site/bin/
    cp src/ASP/NSPatientTrackingEntry.aspx build/site/NS/
    npm ci --no-audit --no-fund --silent
    mkdir -p build/site/JScript/Jquery build/site/CSS
    cp node_modules/jquery/jquery.js build/site/JScript/Jquery/jquery-1.9.1.js
    # The picker with its helper libraries, as its own full build joins them, but with the date
    # formatter that npm serves: the one inside the full build parses "10 PM" as 21:00.
    cat node_modules/php-date-formatter/js/php-date-formatter.js \
        node_modules/jquery-datetimepicker/jquery.datetimepicker.js \
        node_modules/jquery-mousewheel/jquery.mousewheel.js > build/site/JScript/jquery.datetimepicker.js
    cp node_modules/jquery-datetimepicker/jquery.datetimepicker.css build/site/CSS/
}

database() {
    pg_lsclusters -h | grep -q online || pg_ctlcluster 15 main start
    su postgres -c "psql -q -v ON_ERROR_STOP=1" <<'SQL'
SELECT 'CREATE ROLE cas LOGIN PASSWORD ''cas''' WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'cas')\gexec
SELECT 'CREATE DATABASE patienttracking OWNER cas' WHERE NOT EXISTS (SELECT FROM pg_database WHERE datname = 'patienttracking')\gexec
SQL
    PGPASSWORD=cas PGOPTIONS='-c client_min_messages=warning' psql -h 127.0.0.1 -U cas -d patienttracking -q -v ON_ERROR_STOP=1 -f db/schema.sql -f db/sample.sql
}

stop() {
    [ -f build/fastcgi.pid ] && kill "$(cat build/fastcgi.pid)" 2>/dev/null || true
    [ -f build/nginx.pid ] && kill "$(cat build/nginx.pid)" 2>/dev/null || true
    rm -f build/fastcgi.pid
    sleep 1
}

start() {
    stop
    build
    database
    nohup fastcgi-mono-server4 /applications=/:"$root/build/site" /socket=tcp:127.0.0.1:9000 \
        > build/log/fastcgi.log 2>&1 &
    echo $! > build/fastcgi.pid
    nginx -p "$root/build/" -c "$root/conf/nginx.conf"
    for _ in $(seq 60); do
        curl -sf -o /dev/null "$url/SignIn.axd" && break
        sleep 1
    done
    echo "Patient Tracking Entry: $url/NS/NSPatientTrackingEntry.aspx?IpNo=IP0001&Pt_No=PT0001"
}

case "${1:-}" in
    start) start ;;
    stop) stop ;;
    test) start; dotnet test tests/Tests.vbproj ;;
    *) echo "usage: $0 start|test|stop" >&2; exit 2 ;;
esac
