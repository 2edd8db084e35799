#!/usr/bin/env bash
# Lance PelteVo sous Mono avec les arguments donnés (ex. ./peltevo.sh /NOMAJ), après l'avoir
# construit si besoin. Les réglages des stand-ins (PELTEVO_ANALYSEUR, PELTEVO_WIFI,
# PELTEVO_EXCEL_CLASSEUR) sont laissés tels que l'appelant les a posés.
set -uo pipefail
cd "$(dirname "$0")"
exe=002_PelteVo/src/bin/Debug/PelteVo.exe
make -s -C stubs/native || exit 1
dotnet build 002_PelteVo/src/PelteVo.vbproj -nologo -v q -clp:ErrorsOnly >/dev/null || exit 1
export MONO_IOMAP=all
export LD_PRELOAD="$PWD/stubs/native/libchemins.so"
# Les programmes hôtes lancés par leur nom (explorer.exe, EXCEL.EXE) : le stand-in
# stubs/native/hotes copié à côté de PelteVo.exe
export PATH="$PWD/${exe%/*}:$PATH"
lance="mono"
[ -z "${DISPLAY:-}" ] && lance="xvfb-run -a mono"
exec $lance "$exe" "$@"
