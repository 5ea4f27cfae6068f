#!/bin/sh
# Builds the program and its tests, then runs the tests under Mono inside Xvfb.
# Prints a closing line "N passed, N failed"; exits non-zero when a test fails.
set -e
cd "$(dirname "$0")"
dotnet build -nologo -v q BRIDETO.Tests.vbproj
runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
set +e
MONO_IOMAP=all xvfb-run -a mono "$runner" bin/Debug/net48/BRIDETO.Tests.dll -noappdomain -parallel none -xml bin/result.xml "$@"
rc=$?
set -e
python3 - <<'PY'
import xml.etree.ElementTree as E
a = E.parse("bin/result.xml").getroot().find("assembly")
t, f = int(a.get("total")), int(a.get("failed")) + int(a.get("errors", "0"))
print(f"{t - f - int(a.get('skipped'))} passed, {f} failed")
PY
exit $rc
