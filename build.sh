#!/usr/bin/env bash
# Installs what is missing (Debian packages), builds every part and runs all the tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
packages="mono-runtime mono-devel libmono-system-windows-forms4.0-cil libgdiplus xvfb xauth"
if ! dpkg -s $packages >/dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq --no-install-recommends $packages >/dev/null
fi
dotnet build All.slnx
for tests in tests/VbTests/VbTests.vbproj tests/CsTests/CsTests.csproj; do
  xvfb-run -a dotnet test "$tests" --no-build
done
