#!/bin/bash
# Sourced by each start script. Builds the suite (unless NO_BUILD=1), lays out the install folder
# ($DALVORIA_HOME, default ~/DalvoRiaInstall) as the installer did on Windows: Database/DB_BLANK,
# Logs, Working, Updates, Old, CSV and the exes side by side; writes the registry values "path"
# (trailing separator) and "epos_version" under HKLM\SOFTWARE\CaldeRa Applications\DalvoRia in
# Mono's file registry ($MONO_REGISTRY_PATH, default <install folder>/registry); sets the
# environment the programs expect (stubs/bin on PATH, MONO_IOMAP=all, en-GB, the forms' font
# through run/fonts.conf, a display).
set -euo pipefail
root="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
home="${DALVORIA_HOME:-$HOME/DalvoRiaInstall}"
export MONO_REGISTRY_PATH="${MONO_REGISTRY_PATH:-$home/registry}"
export PATH="$root/stubs/bin:$PATH" MONO_IOMAP=all LANG=en_GB.UTF-8 LC_ALL=en_GB.UTF-8 FONTCONFIG_FILE="$root/run/fonts.conf"

if ! locale -a 2>/dev/null | grep -qi '^en_GB.utf8$' && [ "$(id -u)" = 0 ]; then
  sed -i 's/^# *\(en_GB.UTF-8 UTF-8\)/\1/' /etc/locale.gen && locale-gen >/dev/null
fi

[ "${NO_BUILD:-}" = 1 ] || dotnet build "$root/Suite.sln" -nologo -v q >&2

mkdir -p "$home"/{Database/DB_BLANK,Logs,Working,Updates,Old,CSV} "$MONO_REGISTRY_PATH"
for part in 002_DalvoRia 003_fileupdate 004_StartNetShare 005_Updater 006_StopNetShare; do
  out="$root/$part/src/bin/Debug/net48"
  [ -d "$out" ] || continue
  find "$out" -maxdepth 1 -type f \( -name '*.exe' -o -name '*.dll' -o -name '*.config' \) -exec cp -u {} "$home/" \;
  [ -d "$out/Database/DB_BLANK" ] && cp -u "$out"/Database/DB_BLANK/* "$home/Database/DB_BLANK/"
done

version="$(sed -n 's:.*<Version>\(.*\)</Version>.*:\1:p' "$root/002_DalvoRia/src/DalvoRia.vbproj" | head -1)"
python3 - "$MONO_REGISTRY_PATH/LocalMachine/software/caldera applications/dalvoria/values.xml" "$home/" "$version" <<'PY'
import os, sys, xml.etree.ElementTree as ET
f, path, version = sys.argv[1:]
os.makedirs(os.path.dirname(f), exist_ok=True)
values = ET.parse(f).getroot() if os.path.exists(f) else ET.Element("values")
def put(name, text, keep):
    v = values.find(f"value[@name='{name}']")
    if v is None:
        v = ET.SubElement(values, "value", name=name, type="string")
    elif keep:
        return
    v.text = text
put("path", path, False)
if version:
    put("epos_version", version, True)
ET.ElementTree(values).write(f)
PY

# start EXE [args]: runs EXE from the install folder under Mono, on Xvfb when there is no DISPLAY.
# With services=1, every stubs/*/service.sh is sourced with "start" before and "stop" at exit.
started=()
stop_started() {
  local s
  for s in "${started[@]}"; do source "$s" stop || true; done
}
start() {
  local exe="$1" s
  shift
  [ -f "$home/$exe" ] || { echo "$exe is not built yet (its part does not compile yet)" >&2; exit 1; }
  if [ "${services:-0}" = 1 ]; then
    trap stop_started EXIT
    for s in "$root"/stubs/*/service.sh; do [ -f "$s" ] && { started+=("$s"); source "$s" start; }; done
  fi
  cd "$home"
  if [ -n "${DISPLAY:-}" ]; then mono "$home/$exe" "$@"
  else xvfb-run -a -s "-screen 0 1280x1024x24" mono "$home/$exe" "$@"; fi
}
