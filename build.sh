#!/usr/bin/env bash
# Builds every project of DraleZa.sln, then runs every test project of it (under tests/) with xunit's console runner under
# Mono, all on one Xvfb display (test classes one at a time), each project with a HOME of its own (as on a fresh machine:
# Mono keeps its file dialogs' last folder there). Exits non-zero on any failure.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
if [ "${1:-}" != "--tests" ]; then
  dotnet build DraleZa.sln -nologo -v minimal -clp:ErrorsOnly
  exec xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" bash "$0" --tests
fi
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
fail=0
for proj in $(dotnet sln DraleZa.sln list | tr '\\' / | grep '^tests/'); do
  name=$(basename "${proj%.*}")
  if [ -n "${TT_BUILD_DIR:-}" ]; then out="$TT_BUILD_DIR/bin/$name/Debug/net48"; else out="$(dirname "$proj")/bin/Debug/net48"; fi
  echo "== $name"
  home=$(mktemp -d)
  (cd "$out" && HOME="$home" timeout 1200 mono "$runner" "$name.dll" -noshadow -noappdomain -parallel none) || fail=1
  rm -rf "$home"
done
exit $fail
