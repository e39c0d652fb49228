#!/usr/bin/env bash
# Builds every part into the install layout (out/) and runs the tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build MelbeTia.slnx -nologo -v:q
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
export MONO_IOMAP=all
# The machine part of Mono's registry (HKEY_CLASSES_ROOT, HKEY_LOCAL_MACHINE) kept to this run.
export MONO_REGISTRY_PATH=$(mktemp -d)
xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/MelbeTia.Tests.dll -noshadow -parallel none "$@"
