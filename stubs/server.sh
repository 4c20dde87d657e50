#!/usr/bin/env bash
# Starts the stand-in download server (nginx.conf): makes a certificate for downloads.example that
# Mono trusts, points the name at this machine, builds the stand-in game and its release zip.
# "server.sh stop" stops it.
set -e
cd "$(dirname "$0")"
if [ "$1" = stop ]; then
    [ -f run/nginx.pid ] && nginx -p "$PWD/" -c nginx.conf -s stop
    exit 0
fi
mkdir -p run/zip
if [ ! -f run/downloads.example.crt ]; then
    openssl req -x509 -newkey rsa:2048 -nodes -days 365 -subj /CN=downloads.example \
        -addext subjectAltName=DNS:downloads.example \
        -keyout run/downloads.example.key -out run/downloads.example.crt 2>/dev/null
    cp run/downloads.example.crt /usr/local/share/ca-certificates/
    update-ca-certificates >/dev/null
fi
grep -q ' downloads.example$' /etc/hosts || printf '\n127.0.0.1 downloads.example\n' >> /etc/hosts
dotnet build -nologo -v q game -o run/game
cp run/game/Game.exe "run/zip/Just Business 1.2.0.exe"
printf '<Version>\n  <Current>1.2.0</Current>\n</Version>\n' > run/zip/CurrentVersion.xml
rm -f "www/JustBusiness/Just Business 1.2.0.zip"
(cd run/zip && zip -q -0 "../../www/JustBusiness/Just Business 1.2.0.zip" *)
[ -f run/nginx.pid ] && kill -0 "$(cat run/nginx.pid)" 2>/dev/null || nginx -p "$PWD/" -c nginx.conf
