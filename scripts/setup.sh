#!/usr/bin/env bash
# Sourced by start.sh and test.sh: installs what a clean machine lacks (Mono, Xvfb), builds
# the project named as its argument (all of them by default), and defines standin.
set -euo pipefail
cd "$(dirname "${BASH_SOURCE[0]}")/.."
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null; then
  sudo=$([ "$(id -u)" = 0 ] || echo sudo)
  $sudo apt-get update
  $sudo env DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete xvfb
fi
dotnet build "${1:-All.slnx}"

# Starts the stand-in web server (stubs/server.py) and points Mono's web requests at it.
# The code joins paths with backslashes: MONO_IOMAP=all lets Mono read them.
standin() {
  local port=${STANDIN_PORT:-8765}
  python3 stubs/server.py "$port" 2>/dev/null &
  trap "kill $! 2>/dev/null || true" EXIT
  export http_proxy=http://127.0.0.1:$port MONO_IOMAP=all
  for _ in $(seq 50); do (: >"/dev/tcp/127.0.0.1/$port") 2>/dev/null && return; sleep 0.1; done
  echo "the stand-in did not start on port $port" >&2
  return 1
}
