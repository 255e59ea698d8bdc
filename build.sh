#!/usr/bin/env bash
# Builds the program with its stand-ins (stubs/win32, stubs/WaveGain) and, as asked:
#   ./build.sh          build only
#   ./build.sh test     build and run all tests (under Xvfb)
#   ./build.sh start    build and start the program (on $DISPLAY, or under Xvfb)
set -euo pipefail
top=$(cd "$(dirname "$0")" && pwd)
out="$top/src/bin/Debug/net48"

gcc -shared -fPIC -O2 -Wall -o "$top/stubs/win32/libkernel32.so" "$top/stubs/win32/win32.c" -ldl
for name in shell32 Shell32 shlwapi; do ln -sf libkernel32.so "$top/stubs/win32/lib$name.so"; done

dotnet build "$top/src/WaveGainRapper.vbproj" -nologo -v q
dotnet build "$top/stubs/WaveGain/WaveGain.vbproj" -nologo -v q -o "$out"
cp "$top/README.md" "$out/"

export LD_LIBRARY_PATH="$top/stubs/win32${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export MONO_IOMAP=all
case "${1:-}" in
  test)
    dotnet build "$top/tests/WaveGainRapper.Tests/WaveGainRapper.Tests.vbproj" -nologo -v q
    runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
    # My.Settings are written under $HOME: the tests get a HOME of their own
    export HOME="$(mktemp -d)"
    # west of UTC, where FILETIME zero has a negative local offset
    export TZ=America/New_York
    log="$HOME/xunit.log"
    xvfb-run -a -s "-screen 0 1024x768x24" \
      mono "$runner" "$top/tests/WaveGainRapper.Tests/bin/Debug/net48/WaveGainRapper.Tests.dll" -parallel none -noshadow "${@:2}" | tee "$log"
    # the closing line in the plain form: N passed, N failed, N skipped
    grep -aoE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' "$log" | tail -n 1 |
      awk -F'[:,] *' '{ printf "xunit: %d passed, %d failed, %d skipped\n", $2 - $4 - $6 - $8, $4 + $6, $8 }'
    ;;
  start)
    cd "$out"
    if [ -n "${DISPLAY:-}" ]; then mono WaveGainRapper.exe; else xvfb-run -a mono WaveGainRapper.exe; fi
    ;;
esac
