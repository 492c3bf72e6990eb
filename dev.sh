#!/usr/bin/env bash
# One entry point for building, testing and running the project under Mono (see README.md).
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
cd "$root"
cfg=Debug

need_display() {
  if [ -z "${DISPLAY:-}" ]; then
    export DISPLAY=:${XVFB_DISPLAY:-97}
    if ! xdpyinfo >/dev/null 2>&1 && [ ! -e /tmp/.X11-unix/X${DISPLAY#:} ]; then
      Xvfb "$DISPLAY" -screen 0 1024x768x24 -nolisten tcp >/dev/null 2>&1 &
      sleep 1
    fi
  fi
}

build() {
  mkdir -p stubs/native/bin
  for src in stubs/native/*.c; do
    name=$(basename "$src" .c)
    gcc -shared -fPIC -O2 -Wall -o "stubs/native/bin/lib$name.so" "$src"
  done
  cp stubs/native/bin/libcoredll.so stubs/native/bin/libCoreDll.so
  dotnet build All.slnx -c $cfg -v q -nologo -clp:ErrorsOnly
}

run_tests() {
  need_display
  local runner
  runner=$(find "$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: //')" -path '*xunit.runner.console/2.9.3/tools/net48/xunit.console.exe' | head -1)
  local passed=0 failed=0 status=0
  for dll in 002_Intermec/tests/bin/$cfg/net48/Intermec.Tests.dll 001_NortaRia/tests/bin/$cfg/net48/NortaRia.Tests.dll 003_MobileClientCF2/tests/bin/$cfg/net48/MobileClientCF2.Tests.dll; do
    [ -f "$dll" ] || continue
    out=$(cd "$(dirname "$dll")" && MONO_IOMAP=all mono "$runner" "$(basename "$dll")" -parallel none -noshadow 2>&1) || status=1
    echo "$out"
    t=0 e=0 f=0 s=0
    read -r t e f s < <(echo "$out" | sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' | tail -1) || true
    passed=$((passed + ${t:-0} - ${f:-0} - ${s:-0}))
    failed=$((failed + ${f:-0} + ${e:-0}))
  done
  echo "$passed passed, $failed failed"
  [ $failed -eq 0 ] && [ $status -eq 0 ]
}

case "${1:-test}" in
  build) build ;;
  test) build; run_tests ;;
  start)
    build; need_display
    cd 003_MobileClientCF2/src/bin/$cfg/net48
    MONO_IOMAP=all exec mono MobileClientCF2.exe ;;
  example-nortaria)
    build
    cd 001_NortaRia/example/bin/$cfg/net48
    MONO_IOMAP=all exec mono NortaRiaExample.exe ;;
  example-intermec)
    build
    cd 002_Intermec/example/bin/$cfg/net48
    MONO_IOMAP=all exec mono IntermecExample.exe ;;
  host)
    build
    exec mono stubs/HostServer/bin/$cfg/net48/HostServer.exe "${@:2}" ;;
  netns)
    build
    exec stubs/netns.sh "${@:2}" ;;
  *) echo "usage: $0 [build|test|start|example-nortaria|example-intermec|host PORT [ADDRESS]|netns [COMMAND...]]"; exit 2 ;;
esac
