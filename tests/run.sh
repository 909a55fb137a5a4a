#!/bin/bash
# Builds the suite and runs the tests under Mono and Xvfb; ends with "N passed, N failed".
# Services: every stubs/*/service.sh is sourced with "start" before the run and "stop" after.
set -euo pipefail
root="$(cd "$(dirname "$0")/.." && pwd)"
cd "$root"

dotnet build Suite.sln -nologo -v q "$@"

runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
run="$(mktemp -d /tmp/suite-tests.XXXXXX)"
mkdir -p "$run/registry" "$run/home" "$run/tmp"
export MONO_REGISTRY_PATH="$run/registry" STUB_LOG="$run/stubs-bin.log" TEST_RUN_DIR="$run"
export PATH="$root/stubs/bin:$PATH" MONO_IOMAP=all LANG=en_GB.UTF-8 LC_ALL=en_GB.UTF-8 FONTCONFIG_FILE="$root/run/fonts.conf"

services=()
stop_services() {
  for s in "${services[@]}"; do source "$s" stop || true; done
}
trap stop_services EXIT
for s in "$root"/stubs/*/service.sh; do
  [ -f "$s" ] || continue
  services+=("$s")
  source "$s" start
done

# Each test class runs in a process of its own: the programs keep their state in Shared fields
# and default form instances, which one class's tests would otherwise leave to the next.
rc=0 ended=
classes=$(grep -rlE "<(Fact|Theory)" tests --include=*.vb | xargs grep -hoP '^\s*Public (NotInheritable )?Class \K\w+Tests\b' | sort -u)
# A class whose runner ends without its results file runs once more: Mono can crash while it
# unloads the tests' AppDomain after the last test, and a runner has hung until the timeout.
# Xvfb runs with -noreset: by default it resets when its last client leaves and refuses a client
# that connects meanwhile, such as a program a test's child starts.
for c in $classes; do
  for try in 1 2; do
    c_rc=0
    HOME="$run/home" TMPDIR="$run/tmp" timeout "${TEST_TIMEOUT:-900}" xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" \
      mono "$runner" tests/bin/Debug/net48/Tests.exe -noshadow -parallel none -verbose -class "Tests.$c" -xml "$run/results-$c.xml" || c_rc=$?
    if [ -f "$run/results-$c.xml" ]; then break; fi
  done
  [ $c_rc = 0 ] || { rc=1; ended+="$c (exit code $c_rc, try $try) "; }
done

[ -z "$ended" ] || echo "Runners that failed: $ended"   # 124: timed out
python3 - "$run"/results-*.xml <<'PY' || rc=1
import sys, xml.etree.ElementTree as ET
asm = []
for f in sys.argv[1:]:
    try:
        asm += ET.parse(f).getroot().findall("assembly")
    except Exception:
        pass
for t in (t for a in asm for t in a.iter("test") if t.get("result") == "Fail"):   # again at the end, where a log's tail shows it
    print(f"[FAIL] {t.get('name')}: {t.findtext('failure/message', '').strip()}\n{t.findtext('failure/stack-trace', '').strip()}")
passed = sum(int(a.get("passed", 0)) for a in asm)
failed = sum(int(a.get("failed", 0)) + int(a.get("errors", 0)) for a in asm)
print(f"{passed} passed, {failed} failed")
sys.exit(1 if failed or not asm else 0)
PY
exit $rc
