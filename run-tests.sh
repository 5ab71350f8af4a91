#!/bin/bash
# Builds everything and runs all tests under Mono, on an Xvfb display with a window manager and a
# system tray. Ends with the line "N passed, N failed"; exits non-zero when a test fails.
cd "$(dirname "$0")" || exit 1
dotnet build tests/GDX.Tests.vbproj -nologo -v q || exit 1
gcc -shared -fPIC -o stubs/Opener/gdx-open.so stubs/Opener/gdx-open.c -ldl || exit 1

display=:97
Xvfb $display -screen 0 1280x800x24 >/dev/null 2>&1 &
xvfb=$!
export DISPLAY=$display
sleep 1
openbox >/dev/null 2>&1 &
trayer --edge top --align right --widthtype pixel --width 60 --height 24 >/dev/null 2>&1 &
sleep 1

runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
passed=0
failed=0
# The plug-in's tests run in a process of their own: they start the program as a user does, and the
# windows of the program that the other tests run in their process would take its activation.
for filter in "-class GDX.Tests.PluginTests" "-noclass GDX.Tests.PluginTests"; do
  results=$(mktemp /tmp/gdx-results.XXXXXX)
  # The opener hook and the stand-in opener record what the program opens; the update server
  # stand-in, when a test starts it, is reached as the proxy.
  GDX_OPENED=$(mktemp -u /tmp/gdx-opened.XXXXXX) LD_PRELOAD=$PWD/stubs/Opener/gdx-open.so PATH=$PWD/stubs/Opener:$PATH \
    http_proxy=http://127.0.0.1:8642/ mono "$runner" tests/bin/Debug/net48/GDX.Tests.dll -parallel none -noappdomain -xml "$results" $filter "$@" &
  runner_pid=$!
  # Mono's WinForms may keep the runner from exiting after it wrote the results: it gets 10 s.
  for i in $(seq 900); do
    kill -0 $runner_pid 2>/dev/null || break
    if grep -q "</assemblies>" "$results" 2>/dev/null; then sleep 10; kill $runner_pid 2>/dev/null; break; fi
    sleep 1
  done
  kill $runner_pid 2>/dev/null
  pkill -f "Google Desktop Extreme" 2>/dev/null
  p=$(grep -ao 'passed="[0-9]*"' "$results" | head -1 | grep -o '[0-9]*')
  f=$(grep -ao 'failed="[0-9]*"' "$results" | head -1 | grep -o '[0-9]*')
  passed=$((passed + ${p:-0}))
  failed=$((failed + ${f:-1}))
done

pkill -f stubs/GoogleDesktop/bin 2>/dev/null
pkill -f UpdateServer.exe 2>/dev/null
kill $xvfb 2>/dev/null
echo "$passed passed, $failed failed"
[ "$failed" = 0 ]
