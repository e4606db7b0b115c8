#!/usr/bin/env bash
# Starts the web host: nginx on 127.0.0.1:80 handing every request to one Mono FastCGI server
# (fastcgi-mono-server4) that hosts each site's folder (markup, web.config, bin/) as its
# virtual directory. `web.sh stop` stops both.
set -u
cd "$(dirname "$0")/.." || exit 1
R=$PWD; RUN=$R/run; mkdir -p "$RUN"
export MONO_IOMAP=all
SITES="/MZ_WebServices:017_FenriVexWebServices/site
/MZ_WebSite:010_FenriVexWebPages/site
/MB_WebServices:025_GaldaVexWebServices/site
/MB_WebSite:016_GaldaVexWebPages/site
/MM_WebSite:009_TalveNixWebPages/site
/MM_MobileWebSite:007_TalveNixWebPagesMobile/site
/SOAPCalculatorServer:029_SOAPCalculatorServer/site"
[ -f "$RUN/nginx.pid" ] && nginx -c "$RUN/nginx.conf" -s stop 2>/dev/null
pkill -f "fastcgi-mono-server4.exe.*$RUN" 2>/dev/null; sleep 1
[ "${1:-}" = stop ] && exit 0
APPS=""
for s in $SITES; do [ -d "$R/${s#*:}/bin" ] && APPS="$APPS,${s%%:*}:$R/${s#*:}"; done
cat > "$RUN/nginx.conf" <<CONF
worker_processes 1;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events { worker_connections 64; }
http {
  access_log off;
  client_max_body_size 20m;
  fastcgi_read_timeout 120s;
  # Mono's FastCGI host now and then ends a request with no answer, before the page has run (a
  # thread abort left over from an earlier Response.Redirect on the same thread); nginx then
  # hands the request to it again, up to three times.
  upstream mono {
    server 127.0.0.1:9000 max_fails=0;
    server 127.0.0.1:9000 max_fails=0;
    server 127.0.0.1:9000 max_fails=0;
    server 127.0.0.1:9000 max_fails=0;
  }
  server {
    listen 127.0.0.1:80;
    server_name localhost;
    root $R;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_index default.aspx;
      fastcgi_pass mono;
      fastcgi_next_upstream invalid_header non_idempotent;
    }
  }
}
CONF
setsid fastcgi-mono-server4 "/applications=${APPS#,}" /socket=tcp:127.0.0.1:9000 \
  /logfile="$RUN/fastcgi.log" /loglevels=Standard </dev/null >"$RUN/fastcgi.out" 2>&1 &
nginx -c "$RUN/nginx.conf" || exit 1
for i in $(seq 30); do (exec 3<>/dev/tcp/127.0.0.1/9000) 2>/dev/null && exit 0; sleep 1; done
echo "web host did not start"; cat "$RUN/fastcgi.out"; exit 1
