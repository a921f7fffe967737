#!/usr/bin/env bash
# Builds wd02m and the search stand-in, then serves http://127.0.0.1:8080/Google4.aspx and the stand-in on 127.0.0.1:8081.
# Given a command, runs it once both answer and then stops them all; without one, serves until Ctrl-C.
set -e
cd "$(dirname "$0")"
dotnet build src/wd02m.vbproj
dotnet build stubs/GoogleSearch/GoogleSearch.vbproj
mkdir -p run
trap 'kill $(jobs -p) 2>/dev/null' EXIT
fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 &
fastcgi-mono-server4 /applications=/:"$PWD/stubs/GoogleSearch" /socket=tcp:127.0.0.1:9001 &
nginx -p "$PWD/" -c nginx.conf &
for url in 127.0.0.1:8080/Google4.aspx 127.0.0.1:8081/GoogleSearch.asmx; do
	curl -sf -o /dev/null --retry 60 --retry-delay 2 --retry-all-errors "$url"
done
echo "serving http://127.0.0.1:8080/Google4.aspx"
if [ $# -gt 0 ]; then "$@"; else wait; fi
