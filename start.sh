#!/usr/bin/env bash
# Starts a host example: `bash start.sh edpt` (point-table editor) or `bash start.sh gedll` (globe-viewer library).
# Uses the current DISPLAY, or a private Xvfb when there is none.
set -euo pipefail
cd "$(dirname "$0")"
case "${1:-}" in
  edpt)  proj=001_EdPt20/example/EdPt20.Example.vbproj; exe=001_EdPt20/example/bin/Debug/net48/EdPt20.Example.exe ;;
  gedll) proj=002_GEDLL/example/GEDLL.Example.csproj;   exe=002_GEDLL/example/bin/Debug/net48/GEDLL.Example.exe ;;
  *) echo "usage: bash start.sh edpt|gedll" >&2; exit 2 ;;
esac
dotnet build "$proj" -nologo -v q
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe"; else exec xvfb-run -a mono "$exe"; fi
