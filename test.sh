#!/usr/bin/env bash
# Builds the whole tree, then runs all the tests under Mono and Xvfb, one at a time.
set -e
cd "$(dirname "$0")"
dotnet build InventorTools.slnx
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  out/AddIns.Tests.dll out/RegisterDrawingTools.Tests.dll -parallel none
