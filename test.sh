#!/usr/bin/env bash
# Builds every part and runs the tests under Mono (README: "Build and test").
set -euo pipefail
cd "$(dirname "$0")"
# The program's fixed mail and web hosts point at this machine; a web server answers the
# program's connection check and an SMTP server keeps the mail it gets in a maildir
# (tests read it). A server already running keeps its port; the new one just exits.
grep -q "www.google.com" /etc/hosts || echo "127.0.0.1 www.google.com smtpout.europe.secureserver.net" >> /etc/hosts
(/usr/bin/python3 -m http.server 80 --bind 127.0.0.1 --directory / >/dev/null 2>&1 &)
(/usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox /tmp/sbmail >/dev/null 2>&1 &)
dotnet build tests/Tests.vbproj
NUGET_DIR=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
OUT=tests/bin/Debug/net48
# The runner is copied beside the tests, so the program's files (Settings.ini, recent lists)
# land in the test output folder; HOME is a fresh folder for documents and Mono's registry.
cp "$NUGET_DIR"/xunit.runner.console/2.9.3/tools/net472/* "$OUT/"
# The settings of an earlier run go too, as they would not match that fresh registry.
rm -f "$OUT/Settings.ini"
export HOME=$(mktemp -d)
# Schedules are written and read as US English times (README: "Start").
LANG=en_US.UTF-8 MONO_IOMAP=all xvfb-run -a mono "$OUT/xunit.console.exe" "$OUT/Tests.dll" -noappdomain
