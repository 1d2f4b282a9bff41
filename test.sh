#!/usr/bin/env bash
# Installs what is missing, builds the site and runs its tests, which serve it on a free loopback port.
set -e
cd "$(dirname "$0")"
bash setup.sh
dotnet test tests
