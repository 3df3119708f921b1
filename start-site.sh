#!/usr/bin/env bash
# Serves a site folder at http://127.0.0.1:PORT/ with Mono's FastCGI server behind nginx, until stopped.
# Usage: ./start-site.sh 002_WebEffects/src 8080
set -e
site=$(cd "$1" && pwd)
port=$2
here=$(cd "$(dirname "$0")" && pwd)
tmp=$(mktemp -d)
trap 'kill $mono $nginx 2>/dev/null; wait; rm -rf "$tmp"' EXIT
trap 'exit 0' INT TERM
sed -e "s|@PORT@|$port|; s|@SITE@|$site|; s|@TMP@|$tmp|g; s|@USER@|$(id -un)|" "$here/nginx-site.conf" > "$tmp/nginx.conf"
fastcgi-mono-server4 /applications=/:"$site"/ /socket=unix /filename="$tmp/fastcgi.socket" &
mono=$!
nginx -c "$tmp/nginx.conf" -e "$tmp/error.log" &
nginx=$!
wait -n
