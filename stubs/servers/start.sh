#!/bin/bash
# Starts the stand-ins for the vendor's servers on this machine (as root: ports 80, 8080, 25, 21):
#   vendor web pages (www.vendor.example, www.license-host.example; www.google.com answers the
#     program's network check): nginx on port 80 -> fastcgi-mono-server4 (Mono's ASP.NET host)
#     running vendor/ (VendorSite.dll, the .asp/.aspx pages; systemfile/, the version list and
#     the manual)
#   web diary SOAP service http://localhost:8080/WebService.asmx: nginx on port 8080 ->
#     fastcgi-mono-server4 running webservice/ (DiaryWebService.dll)
#   mail server smtp.mailhost.example:25: aiosmtpd, each message kept in the Maildir
#     $SERVERS_DATA/mail
#   FTP server localhost:21: pyftpdlib (ftp/ftpd.py), accounts from $SERVERS_DATA/users.txt
# (Debian's xsp4 4.2 stops at start under Mono 6.8, so its FastCGI sibling from the same XSP
# project serves the pages.)
# The program's addresses stay as they are: its host names are pointed at this machine by lines
# added to /etc/hosts (once). What the servers receive is kept in $SERVERS_DATA (default: data/
# beside this script). Starting again while they run does nothing; "start.sh stop" ends them.
set -e
HERE=$(cd "$(dirname "$0")" && pwd)
export SERVERS_DATA=${SERVERS_DATA:-$HERE/data}
RUN=$SERVERS_DATA/run
PY=/usr/bin/python3

stop_all() {
    for f in "$RUN"/*.pid; do
        [ -f "$f" ] || continue
        kill "$(cat "$f" 2>/dev/null)" 2>/dev/null || true
        rm -f "$f"
    done
}

if [ "$1" = stop ]; then
    stop_all
    exit 0
fi

for h in www.vendor.example www.license-host.example smtp.mailhost.example www.google.com; do
    grep -qE "^[^#]*[[:space:]]$h([[:space:]]|$)" /etc/hosts || echo "127.0.0.1 $h" >> /etc/hosts
done

if [ -f "$RUN/nginx.pid" ] && kill -0 "$(cat "$RUN/nginx.pid")" 2>/dev/null; then
    exit 0
fi
stop_all
mkdir -p "$RUN" "$SERVERS_DATA"/mail/{cur,new,tmp} "$SERVERS_DATA/ftp" "$HERE/vendor/packages"
[ -f "$SERVERS_DATA/users.txt" ] || cp "$HERE/webservice/App_Data/users.txt" "$SERVERS_DATA/users.txt"

for p in vendor/VendorSite webservice/DiaryWebService; do
    dotnet build "$HERE/$p.vbproj" -c Release -nologo -v q > "$RUN/build.log" || { cat "$RUN/build.log"; exit 1; }
done

# The manual (Manual_<lang>.pdf) and the update packages (getNewVersion.aspx?downloadFile=<name>)
# at the version the version list names.
VER=$(sed -n 's/^UptoDateVer=\([0-9.]*\).*/\1/p' "$HERE/vendor/systemfile/APVersion.txt")
gs -q -dNOPAUSE -dBATCH -sDEVICE=pdfwrite -sOutputFile="$HERE/vendor/systemfile/Manual_en.pdf" \
    -c "/Helvetica findfont 24 scalefont setfont 72 720 moveto (iDiary4D manual) show" \
       "/Helvetica findfont 12 scalefont setfont 72 690 moveto (Version $VER) show showpage"
echo "$VER" > "$RUN/version.txt"
for p in iDiary4D Minor; do
    rm -f "$HERE/vendor/packages/$p.zip"
    (cd "$RUN" && $PY -m zipfile -c "$HERE/vendor/packages/$p.zip" version.txt)
done

cat > "$RUN/nginx.conf" <<EOF
user root;
daemon off;
pid $RUN/nginx.run.pid;
error_log $RUN/nginx.log;
events { }
http {
    access_log $RUN/access.log;
    client_body_temp_path $RUN/body;
    fastcgi_temp_path $RUN/fastcgi;
    client_max_body_size 0;
    server {
        listen 80;
        root $HERE/vendor;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:9001;
        }
    }
    server {
        listen 8080;
        root $HERE/webservice;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:9002;
        }
    }
}
EOF

start() {   # name, command...
    local name=$1
    shift
    setsid "$@" > "$RUN/$name.log" 2>&1 < /dev/null &
    echo $! > "$RUN/$name.pid"
}
start vendor fastcgi-mono-server4 /applications=/:"$HERE/vendor/" /socket=tcp:127.0.0.1:9001
start webservice fastcgi-mono-server4 /applications=/:"$HERE/webservice/" /socket=tcp:127.0.0.1:9002
start nginx nginx -c "$RUN/nginx.conf"
start mail $PY -m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox "$SERVERS_DATA/mail"
start ftp $PY "$HERE/ftp/ftpd.py" "$SERVERS_DATA" localhost 21

# Ready when each answers (the first ASP.NET request also starts the application).
$PY - <<'EOF'
import ftplib, smtplib, sys, time, urllib.request
checks = [lambda: urllib.request.urlopen("http://www.vendor.example/systemfile/APVersion.txt", timeout=60),
          lambda: urllib.request.urlopen("http://www.vendor.example/idiaryLicense/getkey.asp", timeout=60),
          lambda: urllib.request.urlopen("http://localhost:8080/WebService.asmx?WSDL", timeout=60),
          lambda: smtplib.SMTP("smtp.mailhost.example", 25, timeout=10).quit(),
          lambda: ftplib.FTP("localhost", timeout=10).quit()]
for check in checks:
    for i in range(60):
        try:
            check()
            break
        except Exception as e:
            error = e
            time.sleep(1)
    else:
        sys.exit("stand-in server not ready: %s" % error)
EOF
echo "stand-in servers running; data in $SERVERS_DATA"
