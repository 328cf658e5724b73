#!/usr/bin/env bash
# Builds every part and serves each one as its own ASP.NET application under Mono, behind nginx on
# http://localhost/ (127.0.0.1:80). Also starts the stand-in servers of stubs/.
#   ./run.sh          start, wait until Ctrl-C, then stop
#   ./run.sh start    start in the background (process ids in .run/pids)
#   ./run.sh stop     stop what "start" started
set -euo pipefail
top=$(cd "$(dirname "$0")" && pwd)
state=$top/.run

stop() {
  [[ -f $state/pids ]] || return 0
  while read -r pid; do kill "$pid" 2>/dev/null || true; done < "$state/pids"
  rm -f "$state/pids"
}

install() {
  local missing=()
  for p in mono-devel mono-fastcgi-server4 nginx-light libgdiplus curl; do
    dpkg -s "$p" >/dev/null 2>&1 || missing+=("$p")
  done
  if (( ${#missing[@]} )); then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends "${missing[@]}"
  fi
}

start() {
  stop
  install
  dotnet build "$top/all.slnx" -nologo -v q
  mkdir -p "$state/tmp"
  local apps="" dir vpath
  for dir in "$top"/0*_*/src; do
    vpath=${dir%/src}; vpath=${vpath##*/}
    [[ $vpath == 011_XMLChapterVB ]] && vpath=XMLChapterVB
    apps+="${apps:+,}/$vpath:$dir"
  done
  sed -e "s|@TOP@|$top|g" -e "s|@STATE@|$state|g" > "$state/nginx.conf" <<'CONF'
daemon off;
worker_processes 1;
pid @STATE@/nginx.pid;
error_log @STATE@/nginx-error.log;
events {}
http {
  include /etc/nginx/mime.types;
  access_log off;
  client_body_temp_path @STATE@/tmp;
  fastcgi_temp_path @STATE@/tmp;
  server {
    listen 127.0.0.1:80;
    root @TOP@;
    location /aspnet_client/ { }
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME $document_root$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
CONF
  fastcgi-mono-server4 /socket=tcp:127.0.0.1:9000 "/applications=$apps" > "$state/mono.log" 2>&1 &
  echo $! >> "$state/pids"
  nginx -c "$state/nginx.conf" -p "$state" > "$state/nginx.log" 2>&1 &
  echo $! >> "$state/pids"
  # The SQL Server stand-in for 011's Listing19 and Listing20 (its ConnStr setting points here).
  dotnet "$top/stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" "$top/stubs/SqlServer/seed.sql" > "$state/sqlserver.log" 2>&1 &
  echo $! >> "$state/pids"
  for _ in $(seq 60); do
    curl -sf -o /dev/null http://localhost/013_Hashing/Default.aspx && break
    sleep 1
  done
  echo "serving on http://localhost/"
}

case "${1:-}" in
  start) start ;;
  stop) stop ;;
  "") start; trap stop EXIT; trap 'exit 0' INT TERM; wait ;;
  *) echo "usage: $0 [start|stop]" >&2; exit 2 ;;
esac
