#!/bin/bash
# Installs what the build and the tests need, builds the program and its tests, and runs the
# tests under a virtual display, in the Shift_JIS locale the program expects.
set -eo pipefail
cd "$(dirname "$0")/.."
export DEBIAN_FRONTEND=noninteractive
apt-get update -qq
apt-get install -y -qq mono-runtime mono-devel libmono-system-windows-forms4.0-cil \
  libmono-system-drawing4.0-cil libmono-i18n-cjk4.0-cil libmono-system-xml-linq4.0-cil libgdiplus \
  xvfb xauth fonts-droid-fallback locales espeak-ng libespeak-ng-dev make gcc >/dev/null
locale -a | grep -qi '^ja_JP.sjis$' || localedef -f SHIFT_JIS -i ja_JP ja_JP.SJIS || true
dotnet build tests/SofTalk.Tests.vbproj -v q -nologo
cd tests/bin/Debug/net48
LANG=ja_JP.SJIS MONO_IOMAP=all xvfb-run -a -s "-screen 0 1024x768x24" \
  mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe SofTalk.Tests.dll -noshadow \
  < /dev/null 2>&1 | tee /tmp/softalk-tests.log || status=$?
awk -F'[:,] *' '/Total:/ { print "xunit: " $2 - $4 - $6 - $8 " passed, " $4 + $6 " failed" }' /tmp/softalk-tests.log
exit ${status:-0}
