#!/bin/sh
# Builds the site and starts it on http://127.0.0.1:8080: PostgreSQL (schema loaded on first start),
# fastcgi-mono-server4 serving src/, and nginx in front of it. Run it again to restart.
set -e
root=$(cd "$(dirname "$0")" && pwd)
run=$root/.run
mkdir -p "$run"
dotnet build "$root/src/App.vbproj" -nologo -v q

pg_ctlcluster 15 main start 2>/dev/null || pg_ctlcluster 15 main status >/dev/null
if ! su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname = 'emr'\"" | grep -q 1; then
    su postgres -c "psql -q -c \"CREATE ROLE emr LOGIN PASSWORD 'emr'\" -c 'CREATE DATABASE emr OWNER emr'"
    PGPASSWORD=emr psql -q -h 127.0.0.1 -U emr -d emr -f "$root/src/App_Data/schema.sql"
fi

for pid in "$run"/*.pid; do [ -f "$pid" ] && kill "$(cat "$pid")" 2>/dev/null || true; rm -f "$pid"; done
sleep 1
nohup fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000 > "$run/mono.log" 2>&1 &
echo $! > "$run/mono.pid"
cat > "$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/nginx.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:8080;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME $root/src\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:9000;
        }
    }
}
CONF
nginx -c "$run/nginx.conf" -p "$run"
for i in $(seq 60); do
    curl -sf -o /dev/null "http://127.0.0.1:8080/SignIn.aspx" && break
    sleep 1
done
echo "Sign in:  http://127.0.0.1:8080/SignIn.aspx?UserCode=USER1&DoCode=DOC1&ReturnUrl=/EMR/SocialComplaintExam.aspx%3FType%3D7%26DoCode%3DDOC1%26pt_no%3DP1%26VisitNo%3D1%26VisitDate%3D15/12/2026"
echo "The page: http://127.0.0.1:8080/EMR/SocialComplaintExam.aspx?Type=7&DoCode=DOC1&pt_no=P1&VisitNo=1&VisitDate=15/12/2026"
