#!/bin/bash
# Builds both programs and their tests, runs the tests under Mono in Xvfb and prints "N passed, N failed".
set -e
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
out=tests/out
rm -rf "$out"; mkdir -p "$out"
projects="tests/Message.Tests/Message.Tests.vbproj"
[ -f tests/iDiary4D.Tests/iDiary4D.Tests.vbproj ] && projects="$projects tests/iDiary4D.Tests/iDiary4D.Tests.vbproj"
for p in $projects; do dotnet build "$p" -c Release -nologo -v q; done
runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472)
set +e
for p in $projects; do
  n=$(basename "$p" .vbproj)
  dir=$(dirname "$p")/bin/Release/net48
  # The runner sits beside the tests, so that Application.StartupPath is the programs' own folder.
  cp -n "$runner"/* "$dir"/
  (cd "$dir" && xvfb-run -a -s "-screen 0 1280x1024x24" mono xunit.console.exe "$n.dll" -parallel none -noshadow -xml "$OLDPWD/$out/$n.xml")
done
python3 - "$out" <<'PY'
import glob, sys, xml.etree.ElementTree as ET
p = f = 0
for x in glob.glob(sys.argv[1] + "/*.xml"):
    for a in ET.parse(x).getroot().iter("assembly"):
        p += int(a.get("passed", 0)); f += int(a.get("failed", 0)) + int(a.get("errors", 0) or 0)
print(f"{p} passed, {f} failed")
sys.exit(1 if f or p == 0 else 0)
PY
