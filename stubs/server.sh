#!/usr/bin/env bash
# Starts the stand-in download server (nginx.conf): makes a certificate for downloads.example that
# Mono trusts (once a machine), points the name at this machine, builds the stand-in game and its release zip.
# "server.sh stop" stops it.
set -e
cd "$(dirname "$0")"
if [ "$1" = stop ]; then
    [ -f run/nginx.pid ] && nginx -p "$PWD/" -c nginx.conf -s stop
    exit 0
fi
mkdir -p run/zip
key=/etc/ssl/private/downloads.example.key crt=/usr/local/share/ca-certificates/downloads.example.crt
if [ ! -f $key ]; then
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj /CN=downloads.example \
        -addext subjectAltName=DNS:downloads.example -keyout $key -out $crt 2>/dev/null
    # Mono's store keeps an older certificate of the same name in place of the new one.
    rm -f $(grep -l downloads.example /usr/share/.mono/certs/Trust/* /usr/share/.mono/new-certs/Trust/* 2>/dev/null)
    update-ca-certificates >/dev/null
fi
grep -q ' downloads.example$' /etc/hosts || printf '\n127.0.0.1 downloads.example\n' >> /etc/hosts
dotnet build -nologo -v q game -o run/game
cp run/game/Game.exe "run/zip/Just Business 1.2.0.exe"
printf '<Version>\n  <Current>1.2.0</Current>\n</Version>\n' > run/zip/CurrentVersion.xml
rm -f "www/JustBusiness/Just Business 1.2.0.zip"
(cd run/zip && zip -q -0 "../../www/JustBusiness/Just Business 1.2.0.zip" *)
[ -f run/nginx.pid ] && kill -0 "$(cat run/nginx.pid)" 2>/dev/null || nginx -p "$PWD/" -c nginx.conf
