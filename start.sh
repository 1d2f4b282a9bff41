#!/usr/bin/env bash
# Starts the stock adjustment site on http://127.0.0.1:PORT (8080 unless given) until stopped:
# installs what is missing, builds the site, and serves it. The site makes its database from
# src/App_Data/Schema.sql and Data.sql when the file that web.config names is missing.
# Usage: ./start.sh [PORT]
set -e
cd "$(dirname "$0")"
bash setup.sh
port=${1:-8080}
echo "Open http://127.0.0.1:$port/PharmacyStore/StoreStockAdjustment.aspx and sign in (sample user U001, store ST01, head office HO01)."
exec bash serve.sh src "$port"
