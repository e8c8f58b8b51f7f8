#!/usr/bin/env bash
# Starts one program of the suite under Mono: bash run.sh NAME [args]
# NAME: CrossoverChart, OnboardAssistant, Analysis, PolarViewer or SplitVideo.
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all LANG=${LANG:-en_US.UTF-8}
name=${1:?usage: bash run.sh NAME [args]}; shift
case "$name" in
  CrossoverChart)   proj=005_CrossoverChart/src/CrossoverChart.vbproj ;;
  Analysis)         proj=009_Analysis/src/Analysis.vbproj ;;
  OnboardAssistant) proj=010_OnboardAssistant/src/OnboardAssistant.vbproj ;;
  PolarViewer)      proj=011_PolarViewer/src/PolarViewer.vbproj ;;
  SplitVideo)       proj=012_SplitVideo/src/SplitVideo.csproj ;;
  *) echo "unknown program: $name" >&2; exit 2 ;;
esac
exe="$(dirname "$proj")/bin/Debug/$name.exe"
[ -f "$exe" ] || dotnet build "$proj" -nologo -v q >&2 || exit 1
if [ -z "${DISPLAY:-}" ] && [ "$name" != SplitVideo ]; then
  Xvfb :98 -noreset -screen 0 1280x1024x24 >/dev/null 2>&1 &
  trap 'kill $! 2>/dev/null' EXIT
  export DISPLAY=:98
  sleep 1
fi
mono "$exe" "$@"
