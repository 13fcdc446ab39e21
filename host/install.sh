#!/usr/bin/env bash
# Installs what the page needs (Debian 12, .NET SDK on the machine) and lays its client scripts where it asks for them.
set -euo pipefail
cd "$(dirname "$0")/.."
need=()
for package in mono-complete mono-fastcgi-server4 nginx-light postgresql; do
    dpkg -s "$package" >/dev/null 2>&1 || need+=("$package")
done
command -v npm >/dev/null || need+=(npm)
if [ ${#need[@]} -gt 0 ]; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y "${need[@]}"
fi
[ -d node_modules ] || npm ci --no-audit --no-fund
mkdir -p src/js src/CSS
cp node_modules/jquery/dist/jquery.min.js node_modules/jquery-mousewheel/jquery.mousewheel.min.js \
    node_modules/php-date-formatter/js/php-date-formatter.min.js node_modules/jquery-datetimepicker/build/jquery.datetimepicker.min.js src/js/
cp node_modules/jquery-datetimepicker/jquery.datetimepicker.css src/CSS/
