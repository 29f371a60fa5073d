#!/bin/bash
# The README's test command: builds everything, starts the site with all it needs, runs the
# tests under Mono, prints "N passed, N failed" and stops the site.
cd "$(dirname "$0")"
dotnet build tests/ZenmeVo.Tests.vbproj -v q -nologo || exit 1
start/start.sh || exit 1
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner=${packages%/}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
(cd tests/bin && MONO_IOMAP=all mono "$runner" ZenmeVo.Tests.dll -noshadow "$@") | tee /tmp/zenmevo-tests.log
start/stop.sh >/dev/null 2>&1
summary=$(grep -E 'Total: [0-9]+' /tmp/zenmevo-tests.log | tail -1)
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$summary")
failed=$(( $(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$summary") + $(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$summary") ))
echo "$(( ${total:-0} - failed )) passed, $failed failed"
[ -n "$summary" ] && [ "$failed" -eq 0 ]
