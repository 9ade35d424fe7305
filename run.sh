#!/bin/sh
# Serves the page and the KL stand-in until stopped; "test": runs the tests, then stops.
dotnet build src/App.vbproj || exit 1
service mariadb start
mysql < src/sms.sql
PATH=$PWD/stubs:$PATH fastcgi-mono-server4 /applications=/:src,/KL:stubs/KL_Service /socket=tcp:127.0.0.1:9000 &
trap 'nginx -p "$PWD" -c nginx.conf -s stop; kill $!' EXIT
trap exit INT TERM
nginx -p "$PWD" -c nginx.conf
[ "$1" = test ] || { wait; exit; }
mysql < tests/data.sql
until curl -sfo /dev/null localhost:8080/KL/KL_Service.asmx; do sleep 1; done
dotnet run --project tests
