#!/usr/bin/env bash
# Starts the Diabetic Passport on http://127.0.0.1:8080: installs what is missing, starts PostgreSQL, makes the
# database (schema and the README's example) when it is new, builds, and starts fastcgi-mono-server4 behind nginx.
# "bash start.sh stop" stops the site.
set -e
cd "$(dirname "$0")"
if [ "$1" = stop ]; then
    nginx -p "$PWD/" -c host/nginx.conf -s stop 2>/dev/null || true
    pkill -f fastcgi-mono-server4 || true
    exit 0
fi
if ! command -v fastcgi-mono-server4 >/dev/null || ! command -v nginx >/dev/null || ! command -v pg_ctlcluster >/dev/null || ! command -v mono >/dev/null || ! command -v curl >/dev/null; then
    apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q mono-devel mono-fastcgi-server4 nginx-light postgresql curl
fi
[ -d node_modules/jquery ] || npm install --no-audit --no-fund
cluster=$(pg_lsclusters -h | awk 'NR==1 {print $1 " " $2}')
pg_ctlcluster $cluster start 2>/dev/null || true
if ! su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname = 'emr'\"" | grep -q 1; then
    su postgres -c "psql -q -c \"CREATE ROLE emr LOGIN PASSWORD 'emr'\"; createdb -O emr emr"
    PGPASSWORD=emr psql -h 127.0.0.1 -U emr -d emr -q -v ON_ERROR_STOP=1 -f sql/schema.sql -f sql/example.sql -o /dev/null
fi
dotnet build src/App.vbproj -v q -nologo
bash start.sh stop
mkdir -p site/App_Data
MONO_IOMAP=all nohup fastcgi-mono-server4 --applications=/:"$PWD/site" --socket=tcp:127.0.0.1:9000 > site/App_Data/fastcgi.log 2>&1 &
nginx -p "$PWD/" -c host/nginx.conf
for i in $(seq 60); do [ "$(curl -s -o /dev/null -w '%{http_code}' http://127.0.0.1:8080/Login.aspx)" = 200 ] && break; sleep 1; done
echo "Open http://127.0.0.1:8080/EMR/DiabeticPassport.aspx?pt_no=P001&DoCode=D01&MenuName=Diabetic%20Passport&weightslno=11&Heightslno=12&bmiid=13"
echo "(sign in with hospital code H1); stop with: bash start.sh stop"
