#!/usr/bin/env bash
# Builds and runs every test. The database tests get a throwaway PostgreSQL cluster on loopback,
# started here (as user postgres when run as root) and removed at the end.
set -euo pipefail
cd "$(dirname "$0")/.."
pgbin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
port=${KAMU_TEST_PG_PORT:-54329}
dir=$(mktemp -d /tmp/kamu-pg.XXXXXX)
as_db() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }
if [ "$(id -u)" = 0 ]; then chown postgres "$dir"; fi
as_db "$pgbin/initdb" -D "$dir/data" -U postgres -A trust >/dev/null
as_db "$pgbin/pg_ctl" -D "$dir/data" -l "$dir/log" -o "-h 127.0.0.1 -p $port -k $dir" -w start >/dev/null
trap 'as_db "$pgbin/pg_ctl" -D "$dir/data" -m fast stop >/dev/null; rm -rf "$dir"' EXIT
export KAMU_TEST_PG="Host=127.0.0.1;Port=$port;Username=postgres;Database=postgres"
export VSTEST_CONNECTION_TIMEOUT=${VSTEST_CONNECTION_TIMEOUT:-600}
# The test hosts get a home of their own, so the settings the tests write leave the user's alone.
# -noreset keeps the X server up when one test host leaves while another is connecting.
mkdir "$dir/home"
xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" dotnet test Kamu.sln -e HOME="$dir/home" "$@"
