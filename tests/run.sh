#!/usr/bin/env bash
# Builds the tests and runs each test class in a test host of its own, with a home of its own: the
# program keeps its state in modules, default form instances and settings files, so one class's
# windows and settings never meet another's. Needs an X display (DISPLAY). Prints "N passed, N failed".
cd "$(dirname "$0")/.."
# no-gdb-backtrace: a host that crashes in native code ends at once instead of waiting for gdb's dump
export MONO_IOMAP=all MONO_DEBUG=no-gdb-backtrace DOTNET_CLI_HOME=${DOTNET_CLI_HOME:-$HOME} NUGET_PACKAGES=${NUGET_PACKAGES:-$HOME/.nuget/packages}
dotnet build tests/Tests.vbproj -nologo -v:q || exit 1
rc=0; passed=0; failed=0
for f in tests/*Tests.vb; do
  ns=$(grep -q '^Namespace FreePhotomasterPro.NET' "$f" && echo FreePhotomasterPro.NET.)
  for c in $(grep -oP '^\s*Public (NotInheritable )?Class \K\w+' "$f"); do
    # a host that could not open the X display (it was still busy with the last host's end), or that
    # crashed in native code, runs once more (seen about once in 300 runs of a class: "double free or
    # corruption" in libgdiplus's GdipDeleteFont -> GdipDeleteFontFamily -> fontconfig)
    for attempt in 1 2; do
      log=$(mktemp); home=$(mktemp -d)
      # the registry (~/.mono) keeps what stubs/Tools/install-tools.sh registered
      [ -d "$HOME/.mono" ] && cp -r "$HOME/.mono" "$home/"
      # the program's update and notice downloads go to a closed port of this machine, not out
      HOME=$home http_proxy=http://127.0.0.1:9 timeout 600 dotnet test tests/Tests.vbproj --no-build -nologo --filter "FullyQualifiedName~$ns$c." \
        --logger "console;verbosity=normal" >"$log" 2>&1 &
      pid=$!
      # once xunit has finished, or the host has reported a native crash, a host that does not end
      # (its app domain not unloading, its crash report waiting) is stopped
      while kill -0 $pid 2>/dev/null && ! grep -qE 'Finished: *Tests|Native Crash Reporting' "$log"; do sleep 1; done
      for i in $(seq 30); do kill -0 $pid 2>/dev/null || break; sleep 1; done
      if kill -0 $pid 2>/dev/null; then
        for h in $(pgrep -f testhost); do [[ $(readlink /proc/$h/cwd) == "$PWD"/* ]] && kill $h; done
        kill $pid 2>/dev/null
      fi
      wait $pid
      [ $attempt = 1 ] && grep -q 'Could not open display' "$log" && { sleep 5; continue; }
      if [ $attempt = 1 ] && grep -q 'Native Crash Reporting' "$log"; then
        echo "$f $c: the test host crashed in native code; run again"
        grep -A24 'Native stacktrace' "$log" | grep -E ' - /' | grep -v /usr/bin/mono
        continue
      fi
      break
    done
    p=$(grep -cE '^\s+Passed ' "$log"); x=$(grep -cE '^\s+Failed ' "$log")
    [ "$x" -eq 0 ] || rc=1
    grep -q 'Finished: *Tests' "$log" || { x=$((x+1)); rc=1; }
    echo "$f $c: $p passed, $x failed"
    [ "$x" -eq 0 ] || grep -vE 'ALSA|^\s*$' "$log" | grep -A25 -E '^\s+Failed |Aborted' | head -80
    passed=$((passed+p)); failed=$((failed+x))
  done
done
echo "$passed passed, $failed failed"
exit $rc
