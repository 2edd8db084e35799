#!/usr/bin/env bash
# Construit tout (stand-ins de stubs/ compris) et lance chaque assembly de tests
# (tests/*/bin/Debug/*.Tests.dll) avec xunit.runner.console 2.9.3 sous Mono.
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
make -s -C stubs/native || exit 1
dotnet build PelteVo.sln -nologo -v q -clp:ErrorsOnly || exit 1
paquets=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$paquets/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
dlls=$(ls tests/*/bin/Debug/*.Tests.dll)
lance="mono"
[ -z "${DISPLAY:-}" ] && lance="xvfb-run -a mono"
mkdir -p testresults
LD_PRELOAD="$PWD/stubs/native/libchemins.so" $lance "$runner" $dlls -noshadow -parallel none -xml testresults/resultats.xml
python3 - <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse("testresults/resultats.xml").getroot().findall("assembly")
ok = sum(int(x.get("passed")) for x in a)
ko = sum(int(x.get("failed")) + int(x.get("errors")) for x in a)
print(f"{ok} passed, {ko} failed")
sys.exit(1 if ko or len(a) == 0 else 0)
PY
