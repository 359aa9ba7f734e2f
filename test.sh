#!/usr/bin/env bash
# Builds every part in the build and runs all tests under Mono and Xvfb.
# The last line reads "N passed, N failed".
set -eo pipefail
cd "$(dirname "$0")"
dotnet build ClassMaster.slnx -nologo -v q -clp:ErrorsOnly
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472"
results=$(mktemp -d)
# Settings (ApplicationSettingsBase) live under $HOME: the tests get a fresh one.
export HOME="$results/home" MONO_IOMAP=all
mkdir -p "$HOME"
status=0
for dir in tests/*Tests; do
  name=$(basename "$dir")
  bin="$dir/bin/Debug"
  # The runner runs from the tests' own folder with their configuration and no second AppDomain:
  # Mono can deadlock unloading one while its timer thread is aborted.
  cp "$runner"/xunit.console.exe "$runner"/xunit.runner.*.dll "$bin"/
  cp "$bin/$name.dll.config" "$bin/xunit.console.exe.config"
  timeout 900 xvfb-run -a mono "$bin/xunit.console.exe" "$bin/$name.dll" -noappdomain -parallel none -xml "$results/$name.xml" || status=1
done
python3 - "$results" <<'PY'
import glob, sys, xml.etree.ElementTree as ET
p = f = 0
for x in glob.glob(sys.argv[1] + '/*.xml'):
    for a in ET.parse(x).getroot().iter('assembly'):
        p += int(a.get('passed', 0)); f += int(a.get('failed', 0)) + int(a.get('errors', 0))
print('%d passed, %d failed' % (p, f))
PY
exit $status
