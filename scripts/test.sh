#!/usr/bin/env bash
# Builds every project, then runs all the tests under Mono and Xvfb with the stand-in up.
source "$(dirname "$0")/setup.sh"
standin
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
timeout 900 xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  001_ReadXML/tests/ExplorerTests/bin/Debug/net48/ExplorerTests.dll \
  001_ReadXML/tests/ReadXMLTests/bin/Debug/net48/ReadXMLTests.dll \
  002_Logger/tests/LoggerTests/bin/Debug/net48/LoggerTests.dll \
  -noshadow -parallel none
