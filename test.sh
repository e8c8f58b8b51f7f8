#!/usr/bin/env bash
# Installs what a new machine lacks, builds the whole suite and runs every test project under Mono.
set -uo pipefail
cd "$(dirname "$0")"
export LANG=en_US.UTF-8 LC_ALL=C.UTF-8 MONO_IOMAP=all DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1

need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v Xvfb >/dev/null || need+=(xvfb)
command -v ffmpeg >/dev/null || need+=(ffmpeg)
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null || exit 1
fi

if [ -z "${DISPLAY:-}" ]; then
  Xvfb :99 -noreset -screen 0 1280x1024x24 >/dev/null 2>&1 &
  xvfb_pid=$!
  trap 'kill $xvfb_pid 2>/dev/null' EXIT
  export DISPLAY=:99
  sleep 1
fi

dotnet build Suite.slnx -nologo -v q || exit 1
for p in tests/*/*.??proj; do
  dotnet build "$p" -nologo -v q || exit 1
done

runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
passed=0 failed=0 status=0
for p in tests/*/*.??proj; do
  name=$(basename "${p%.*}")
  dll="$(dirname "$p")/bin/Debug/$name.dll"
  # A run that dies in native code (seen once: a double free inside libgdiplus's font release) prints no
  # summary; it is run once more, and counts as failed if it dies again.
  for attempt in 1 2; do
    out=$(timeout -s KILL 300 mono "$runner" "$dll" -noshadow -parallel none 2>&1); rc=$?
    echo "$out" | grep -vE '^\s*$'
    line=$(echo "$out" | grep -E "^\s+$name\s+Total:" | tail -1)
    [ -n "$line" ] && break
    echo "$name: the runner ended without a summary (exit $rc)"
  done
  total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
  fail=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
  errs=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
  skip=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  if [ -z "$line" ] || [ $rc -ne 0 ]; then status=1; fi
  passed=$((passed + ${total:-0} - ${fail:-0} - ${skip:-0}))
  failed=$((failed + ${fail:-0} + ${errs:-0}))
done
echo "$passed passed, $failed failed"
[ $failed -eq 0 ] || status=1
exit $status
