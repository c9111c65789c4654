#!/bin/bash
# Installs what a fresh Debian machine lacks to build, serve and test the screen, and puts jQuery,
# jQuery UI and the cupertino theme where the page links them (src/jqueryui/, not committed).
set -e
cd "$(dirname "$0")"
apt-get update -qq
DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete mono-fastcgi-server4 nginx postgresql \
    binutils-mingw-w64-x86-64 curl >/dev/null
npm ci --no-audit --no-fund
mkdir -p src/jqueryui/js src/jqueryui/css
cp node_modules/jquery/dist/jquery.min.js node_modules/jquery-ui-dist/jquery-ui.min.js src/jqueryui/js/
cp -r node_modules/jquery-ui-themes/themes/cupertino src/jqueryui/css/
cp src/jqueryui/css/cupertino/jquery-ui.min.css src/jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css
