#!/usr/bin/env bash
# Baut alle Teile (Lagerfuchs.slnx) und führt alle Tests unter Mono aus.
# Aufruf: ./build.sh            (bauen und testen)
#         ./build.sh --no-test  (nur bauen)
set -uo pipefail
cd "$(dirname "$0")"
dotnet build Lagerfuchs.slnx -nologo -v q || exit 1
[ "${1:-}" = "--no-test" ] && exit 0

XUNIT="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export LANG=de_DE.UTF-8 MONO_IOMAP=all
RUN=""
[ -z "${DISPLAY:-}" ] && RUN="xvfb-run -a"
passed=0; failed=0
for dir in tests/*/; do
  name=$(basename "$dir")
  dll="$dir/bin/Debug/net48/$name.dll"
  [ -f "$dll" ] || { echo "$name: nicht gebaut"; failed=$((failed + 1)); continue; }
  # Eigene Registry (Mono: $HOME/.mono/registry) je Testlauf; ein Lauf, der nach 10 Minuten
  # noch hängt, wird beendet und einmal wiederholt.
  for try in 1 2; do
    home=$(mktemp -d)
    out=$(HOME="$home" $RUN timeout 600 mono "$XUNIT" "$dll" 2>&1)
    echo "$out" | grep -v "Could not set X locale"
    line=$(echo "$out" | grep -E "^\s*$name\s+Total:" | tail -1)
    rm -rf "$home"
    [ -n "$line" ] && break
  done
  if [ -z "$line" ]; then
    echo "$name: kein Ergebnis"; failed=$((failed + 1)); continue
  fi
  total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
  errors=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
  fails=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
  skipped=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  passed=$((passed + total - fails - skipped))
  failed=$((failed + fails + errors))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
