#!/usr/bin/env bash
# Builds the site and serves it at http://127.0.0.1:8080/ with fastcgi-mono-server4 behind nginx.
set -e
cd "$(dirname "$0")"
pkill -f "fastcgi-mono-server4|nginx -c /tmp/site-nginx.conf" && sleep 2 || true
dotnet build src/App.vbproj
npm install --no-save --no-package-lock jquery@1.12.4
mkdir -p src/App_JScript src/App_Data && rm -f src/testsession.aspx
cp node_modules/jquery/dist/jquery.min.js src/App_JScript/jquery-1.12.4.min.js
# ASP.NET compiles each .aspx at run time with vbnc from PATH: stubs/vbnc.
PATH=$PWD/stubs:$PATH nohup fastcgi-mono-server4 /applications=/:$PWD/src /socket=tcp:127.0.0.1:9000 >/tmp/site-fastcgi.log 2>&1 &
cat >/tmp/site-nginx.conf <<CONF
pid /tmp/site-nginx.pid;
error_log /tmp/site-nginx.err;
events {}
http { server { listen 127.0.0.1:8080; root $PWD/src; location / { fastcgi_pass 127.0.0.1:9000;
  include /etc/nginx/fastcgi_params; fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name; fastcgi_param PATH_INFO ""; } } }
CONF
nginx -c /tmp/site-nginx.conf
