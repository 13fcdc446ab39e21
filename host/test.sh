#!/usr/bin/env bash
# Installs what is missing, builds and starts the page (host/start.sh), runs the tests against it, then stops the host.
set -euo pipefail
cd "$(dirname "$0")/.."
bash host/start.sh
trap 'bash host/stop.sh' EXIT
TELEADVICE_URL="http://127.0.0.1:${PORT:-8080}" dotnet test tests/TeleAdviceNotes.Tests
