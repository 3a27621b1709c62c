#!/usr/bin/env bash
# Builds if needed, then serves src/ with fastcgi-mono-server4 behind nginx on 127.0.0.1, beside the
# order-status receiver stand-in. Runs until stopped (Ctrl+C).
set -euo pipefail
cd "$(dirname "$0")"
top=$(pwd)
PORT=${PORT:-8090}
FASTCGI_PORT=${FASTCGI_PORT:-9000}
RECEIVER_PORT=8091   # the port that src/web.config names
receiver=stubs/OrderStatusReceiver/bin/Debug/net48/OrderStatusReceiver.exe
[ -f src/bin/PartsAvailPricing.dll ] && [ -f "$receiver" ] || {
  dotnet build src/PartsAvailPricing.vbproj
  dotnet build stubs/OrderStatusReceiver/OrderStatusReceiver.vbproj
}
run=$(mktemp -d)
trap 'kill $(jobs -p) 2>/dev/null; [ -f "$run/nginx.pid" ] && kill "$(cat "$run/nginx.pid")" 2>/dev/null; rm -rf "$run"' EXIT
trap 'exit 0' INT TERM
mono "$receiver" "$RECEIVER_PORT" ecomuser ecompass &
fastcgi-mono-server4 /applications=/:"$top/src" /socket=tcp:127.0.0.1:$FASTCGI_PORT &
cat > "$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/error.log;
events {}
http {
  access_log off;
  client_body_temp_path $run/body;
  fastcgi_temp_path $run/fastcgi;
  proxy_temp_path $run/proxy;
  uwsgi_temp_path $run/uwsgi;
  scgi_temp_path $run/scgi;
  server {
    listen 127.0.0.1:$PORT;
    root $top/src;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$FASTCGI_PORT;
    }
  }
}
CONF
nginx -c "$run/nginx.conf"
echo "IE40: http://127.0.0.1:$PORT/GetEPartPriceAvail.svc"
echo "IE41: http://127.0.0.1:$PORT/SendCustomerOrder.svc"
wait
