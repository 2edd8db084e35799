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
ecran=""
[ -z "${DISPLAY:-}" ] && ecran="xvfb-run -a"
rm -rf testresults && mkdir -p testresults
# Un processus par assembly ; sous Mono, le déchargement du domaine d'une assembly reste parfois
# bloqué (fil des minuteries) : après 10 minutes sans fin, elle est relancée une fois.
for dll in $dlls; do
    for essai in 1 2; do
        LD_PRELOAD="$PWD/stubs/native/libchemins.so" $ecran timeout -k 10 600 mono "$runner" "$dll" -noshadow -parallel none -xml "testresults/$(basename "$dll" .dll).xml"
        [ $? -ne 124 ] && break
    done
done
ATTENDUES=$(echo $dlls | wc -w) python3 - <<'PY'
import glob, os, sys, xml.etree.ElementTree as ET
a = [x for f in sorted(glob.glob("testresults/*.xml")) for x in ET.parse(f).getroot().findall("assembly")]
ok = sum(int(x.get("passed")) for x in a)
ko = sum(int(x.get("failed")) + int(x.get("errors")) for x in a)
print(f"{ok} passed, {ko} failed")
sys.exit(1 if ko or len(a) != int(os.environ["ATTENDUES"]) else 0)
PY
