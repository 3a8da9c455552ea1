#!/usr/bin/env bash
# Installs what is missing on a clean Debian machine, starts Xvfb and the database,
# builds the solution and runs its tests.
set -euo pipefail
cd "$(dirname "$0")/.."
ROOT=$PWD
need=""
command -v mono >/dev/null || need="$need mono-complete"
command -v Xvfb >/dev/null || need="$need xvfb xauth"
command -v locale-gen >/dev/null || need="$need locales"
command -v mariadbd >/dev/null || need="$need mariadb-server"
if [ -n "$need" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
  service mariadb stop >/dev/null 2>&1 || true   # the packaged server would hold port 3306
fi
if ! locale -a 2>/dev/null | grep -qi '^de_DE.utf8$'; then
  sed -i 's/^# *de_DE.UTF-8 UTF-8/de_DE.UTF-8 UTF-8/' /etc/locale.gen
  grep -q '^de_DE.UTF-8 UTF-8' /etc/locale.gen || echo 'de_DE.UTF-8 UTF-8' >> /etc/locale.gen
  locale-gen >/dev/null
fi
source "$ROOT/scripts/env.sh"
if [ -z "${DISPLAY:-}" ] || ! xdpyinfo >/dev/null 2>&1; then
  # Xvfb picks a free display itself and prints its number once it is ready
  mkdir -p out && rm -f out/xvfb.display
  (Xvfb -displayfd 3 -screen 0 1280x1024x24 3>out/xvfb.display >/dev/null 2>&1 &)
  for _ in $(seq 1 150); do [ -s out/xvfb.display ] && break; sleep 0.2; done
  export DISPLAY=":$(head -1 out/xvfb.display)"
fi
# the tests run on a database of their own, new for every run
export ALVEDOR_DB_DIR=/var/tmp/alvedor-test-db
mariadb-admin --protocol=socket -S "$ALVEDOR_DB_DIR/mariadb.sock" -uroot shutdown >/dev/null 2>&1 || true
rm -rf "$ALVEDOR_DB_DIR"
[ -x "$ROOT/scripts/db-start.sh" ] && "$ROOT/scripts/db-start.sh"
export DOTNET_CLI_UI_LANGUAGE=en
dotnet build ALVEDOR.sln -c Debug -nologo -v q
set +e
dotnet test ALVEDOR.sln -c Debug --no-build -nologo | tee out/test.log
rc=${PIPESTATUS[0]}
set -e
passed=$(grep -oP 'Passed: +\K[0-9]+' out/test.log | awk '{s+=$1} END {print s+0}')
failed=$(grep -oP 'Failed: +\K[0-9]+' out/test.log | awk '{s+=$1} END {print s+0}')
echo "${passed:-0} passed, ${failed:-0} failed"
exit $rc
