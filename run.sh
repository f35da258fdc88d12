#!/usr/bin/env bash
# ./run.sh        builds NetWorkKANRI and starts it under Mono
# ./run.sh test   builds it and runs the tests
# Either runs in a network namespace of its own that has loopback only, with ComSpec pointing at
# stubs/cmd, and under Xvfb when there is no display. NWK_HOSTS names a hosts-format file of the
# stand-in devices: their 127.x addresses answer ping, any other 127.x address stays silent.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
out=$here/src/bin/Debug/net48

if [ "${1:-}" = inside ]; then
    ip link set lo up
    if [ -n "${NWK_HOSTS:-}" ]; then
        ip addr del 127.0.0.1/8 dev lo
        ip addr add 127.0.0.1/32 dev lo
        for a in $(awk '$1 ~ /^127\./ && $1 != "127.0.0.1" { print $1 }' "$NWK_HOSTS" | sort -u); do
            ip addr add "$a/32" dev lo
        done
    fi
    export ComSpec=$here/stubs/cmd MONO_IOMAP=all
    if [ "$2" = test ]; then
        exec dotnet test --no-build "$here/tests/NetWorkKANRI.Tests.vbproj"
    fi
    exec mono "$out/NetWorkKANRI.exe"
fi

mode=${1:-start}
if [ "$mode" = test ]; then
    dotnet build -nologo -v q "$here/tests/NetWorkKANRI.Tests.vbproj"
    export NWK_HOSTS=$here/tests/hosts
else
    dotnet build -nologo -v q "$here/src/NetWorkKANRI.vbproj"
    # The database stand-in (SQLite) is made from the schema the first time, and config.ini
    # names it until 環境設定 names another.
    db=$out/NetWorkKANRI.accdb
    [ -f "$db" ] || sqlite3 "$db" < "$here/src/schema.sql"
    sed -i "s|^DBPATH=\r\?$|DBPATH=$db\r|" "$out/config.ini"
fi
if [ -z "${DISPLAY:-}" ]; then
    exec xvfb-run -a -s "-screen 0 1600x1000x24" unshare -n "$0" inside "$mode"
fi
exec unshare -n "$0" inside "$mode"
