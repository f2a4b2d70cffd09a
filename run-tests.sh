#!/usr/bin/env bash
# Builds every project in CI's build (.ci/projects) and every test project under tests/, then runs the
# tests under Mono with the xunit console runner. Ends with the line "N passed, F failed".
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all MONO_WINFORMS_XIM_STYLE=disabled
projects=$(grep -v '^\s*#' .ci/projects | sed '/^\s*$/d')
tests=$(ls tests/*/*.csproj tests/*/*.vbproj 2>/dev/null)
mkdir -p obj/ci
rm -f obj/ci/All.sln
dotnet new sln -n All -o obj/ci --force --format sln >/dev/null || exit 1
dotnet sln obj/ci/All.sln add $projects $tests >/dev/null || exit 1
if ! dotnet build obj/ci/All.sln -nologo -clp:ErrorsOnly; then
  echo "build failed"
  exit 1
fi
runner=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
total=0; failed=0; status=0
for proj in $tests; do
  name=$(basename "${proj%.*}")
  dll=$(ls "$(dirname "$proj")"/bin/Debug/net48/"$name".dll 2>/dev/null | head -1)
  [ -n "$dll" ] || { echo "no test assembly for $proj"; status=1; continue; }
  for try in 1 2; do
    # A runner still up 30 s after its summary (a test thread left in a blocking call) is stopped.
    log=$(mktemp)
    (cd "$(dirname "$dll")" && exec xvfb-run -a -s "-screen 0 1280x1024x24" timeout -k 10 1200 mono "$runner" "$(basename "$dll")" -noappdomain) >"$log" 2>&1 &
    pid=$!; after=0
    while kill -0 $pid 2>/dev/null; do
      grep -qE "Total: [0-9]+, Errors" "$log" && after=$((after + 1))
      [ $after -gt 30 ] && { pkill -TERM -f "^mono $runner $(basename "$dll")"; sleep 5; pkill -KILL -f "^mono $runner $(basename "$dll")"; }
      sleep 1
    done
    out=$(cat "$log"); rm -f "$log"
    echo "$out"
    line=$(echo "$out" | grep -E "^\s*=== TEST EXECUTION SUMMARY|Total: [0-9]+" | grep -oE "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" | tail -1)
    # A runner that stops without its summary (a native crash under Mono) runs once more.
    [ -n "$line" ] || [ $try -eq 2 ] || { echo "no summary from $name: running it once more"; continue; }
    break
  done
  if [ -z "$line" ]; then echo "no summary from $name"; status=1; continue; fi
  n=$(echo "$line" | sed -E 's/Total: ([0-9]+).*/\1/')
  e=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
  f=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
  total=$((total + n)); failed=$((failed + f + e))
done
echo "$((total - failed)) passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$status" -eq 0 ] && [ "$total" -gt 0 ]
