#!/usr/bin/env bash
# Starts the program on 127.0.0.1: the SQL Server stand-in (installing the database through the
# setup installer when it is missing), fastcgi-mono-server4 with the site, and nginx in front.
# Settings: ITM_PORT (web, 8080), ITM_SQL_DATA (the stand-in's data folder). Run after dotnet build.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
port=${ITM_PORT:-8080}
data=${ITM_SQL_DATA:-$root/stubs/SqlServer/data}
run=${ITM_RUN:-/tmp/itm-$port}
export MONO_IOMAP=all
mkdir -p "$data" "$run" "$root/site/Downloads"
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

if ! listening 1433; then
  nohup dotnet "$root/stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" --port 1433 --data "$data" >"$run/sql.log" 2>&1 &
  for _ in $(seq 100); do listening 1433 && break; sleep 0.1; done
fi
if [ ! -f "$data/IssueTracking.db" ]; then
  (cd "$root/025_CustomInstall/src/bin/Debug/net48" &&
   xvfb-run -a mono "$root/stubs/InstallUtil/bin/Debug/net48/InstallUtil.exe" "/DIR=$PWD/" CustomInstall.dll >"$run/install.log" 2>&1 || true)
  [ -f "$data/IssueTracking.db" ] || { echo "The database was not installed: see $run/install.log" >&2; exit 1; }
fi

nohup fastcgi-mono-server4 "/applications=/:$root/site" "/socket=tcp:127.0.0.1:$((port + 1000))" >"$run/fastcgi.log" 2>&1 &
echo $! >"$run/fastcgi.pid"
cat >"$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events { worker_connections 64; }
http {
  access_log off;
  client_max_body_size 10m;
  client_body_temp_path $run;
  fastcgi_temp_path $run;
  server {
    listen 127.0.0.1:$port;
    root $root/site;
    location = / { return 302 /Default.aspx; }
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$((port + 1000));
    }
  }
}
CONF
nginx -c "$run/nginx.conf"
echo "http://127.0.0.1:$port/Login.aspx"
