#!/bin/bash
# Installs what is missing, builds the site, starts PostgreSQL, the FastCGI server and nginx, and serves the page.
set -e
cd "$(dirname "$0")"
root=$PWD
if ! command -v mono >/dev/null || ! command -v fastcgi-mono-server4 >/dev/null || ! command -v nginx >/dev/null; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete mono-fastcgi-server4 nginx-light
fi
(cd src && npm install --no-audit --no-fund)
dotnet build src/App.vbproj
ln -sf ../stubs/Login.aspx ../stubs/IssueToPatientRequestEntry.aspx src/

pg_ctlcluster 15 main start 2>/dev/null || true
if ! su postgres -c "psql -tAc \"SELECT 1 FROM pg_roles WHERE rolname = 'cas'\"" | grep -q 1; then
    su postgres -c "psql -c \"CREATE ROLE cas LOGIN PASSWORD 'cas'\" -c 'CREATE DATABASE cas OWNER cas'"
    PGPASSWORD=cas psql -h localhost -U cas -d cas -qf src/App_Data/schema.sql
fi

pkill -f fastcgi-mono-server4 || true
PATH="$root/stubs:$PATH" setsid fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000 >/tmp/cas-fastcgi.log 2>&1 &
cat >/tmp/cas-nginx.conf <<CONF
pid /tmp/cas-nginx.pid;
error_log /tmp/cas-nginx.log;
events {}
http {
    server {
        listen 127.0.0.1:8080;
        root $root/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:9000;
        }
    }
}
CONF
nginx -c /tmp/cas-nginx.conf -s stop 2>/dev/null && sleep 1 || true
nginx -c /tmp/cas-nginx.conf
curl -sf --retry 60 --retry-connrefused --retry-delay 2 -o /dev/null http://localhost:8080/ErrorForm.aspx
echo "Open http://localhost:8080/Login.aspx?Module=Pharmacy"
