#!/usr/bin/env bash
# Installs what the site and its tests need where it is missing (Debian's Mono with its FastCGI
# server, and nginx; the page's scripts from npm) and builds the site into src/bin.
set -e
cd "$(dirname "$0")"
if ! command -v mono > /dev/null || ! command -v fastcgi-mono-server4 > /dev/null || ! command -v nginx > /dev/null; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete mono-fastcgi-server4 nginx-light
fi
(cd src && npm ci --no-audit --no-fund && dotnet build)
