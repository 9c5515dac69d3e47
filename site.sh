#!/bin/bash
# Builds the module and the stand-in host, lays out the site in .site/, starts MariaDB, an SMTP server on
# loopback, the FastCGI server and nginx.  ./site.sh start | test | stop
set -e
ROOT=$(cd "$(dirname "$0")" && pwd)
SITE=$ROOT/.site
RUN=$ROOT/.run
PORT=${SITE_PORT:-8080}

stop() {
    for p in fastcgi smtp; do
        [ -f "$RUN/$p.pid" ] && kill "$(cat "$RUN/$p.pid")" 2>/dev/null || true
    done
    [ -f "$RUN/nginx.pid" ] && nginx -c "$RUN/nginx.conf" -s stop 2>/dev/null || true
    sleep 1
}

start() {
    stop
    mkdir -p "$RUN" "$SITE/bin" "$SITE/DesktopModules/ContactForm"
    dotnet build "$ROOT/src" -nologo -v q
    cp -r "$ROOT/stubs/site/." "$SITE/"
    cp "$ROOT"/src/bin/Debug/net48/*.dll "$SITE/bin/"
    cp -r "$ROOT"/src/*.ascx "$ROOT"/src/*.js "$ROOT"/src/*.dnn "$ROOT"/src/*.SqlDataProvider "$ROOT/src/Images" "$SITE/DesktopModules/ContactForm/"
    # The layout template is the site's own once written by the settings page.
    cp -n "$ROOT/src/TemplateLayout.html" "$SITE/DesktopModules/ContactForm/"

    if ! mariadb -e 'SELECT 1' >/dev/null 2>&1; then
        service mariadb start >/dev/null || (mysqld_safe >/dev/null 2>&1 &)
        for i in $(seq 30); do mariadb -e 'SELECT 1' >/dev/null 2>&1 && break; sleep 1; done
    fi
    mariadb -e "CREATE DATABASE IF NOT EXISTS contactform;
        CREATE USER IF NOT EXISTS 'contactform'@'localhost' IDENTIFIED BY 'contactform';
        CREATE USER IF NOT EXISTS 'contactform'@'127.0.0.1' IDENTIFIED BY 'contactform';
        GRANT ALL ON contactform.* TO 'contactform'@'localhost';
        GRANT ALL ON contactform.* TO 'contactform'@'127.0.0.1';"
    mariadb contactform < "$ROOT/stubs/db/schema.sql"

    nohup python3 -u -W ignore -m smtpd -n -c DebuggingServer 127.0.0.1:2525 > "$RUN/smtp.log" 2>&1 &
    echo $! > "$RUN/smtp.pid"
    nohup fastcgi-mono-server4 /applications=/:"$SITE" /socket=tcp:127.0.0.1:9000 > "$RUN/fastcgi.log" 2>&1 &
    echo $! > "$RUN/fastcgi.pid"
    cat > "$RUN/nginx.conf" <<CONF
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
    access_log off;
    client_body_temp_path $RUN/body;
    fastcgi_temp_path $RUN/fastcgi;
    proxy_temp_path $RUN/proxy;
    include /etc/nginx/mime.types;
    client_max_body_size 10m;
    server {
        listen 127.0.0.1:$PORT;
        root $SITE;
        index Default.aspx;
        location ~ \.(aspx|axd)$ {
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO "";
            fastcgi_pass 127.0.0.1:9000;
        }
    }
}
CONF
    nginx -c "$RUN/nginx.conf"
    for i in $(seq 60); do
        curl -sf -o /dev/null "http://localhost:$PORT/Default.aspx?mid=1" && break; sleep 1
    done
    echo "Site:     http://localhost:$PORT/Default.aspx?mid=1"
    echo "Settings: http://localhost:$PORT/Default.aspx?mid=1&ctl=Settings"
    echo "Confirm:  http://localhost:$PORT/Default.aspx?mid=1&ctl=confirm"
    echo "Mails printed by the SMTP server (localhost:2525): $RUN/smtp.log"
}

case "$1" in
    start) start ;;
    stop) stop ;;
    test) start; dotnet test "$ROOT/tests" ;;
    *) echo "usage: $0 start|test|stop"; exit 1 ;;
esac
