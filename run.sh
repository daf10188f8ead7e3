#!/usr/bin/env bash
# Builds ObsaLio and runs it, or its tests, with the stand-ins in stubs/ (see README.md).
#   bash run.sh test            install what is missing, build, start the stand-ins, run the tests under Xvfb
#   bash run.sh start [args]    the same build, then the program on $DISPLAY (or under Xvfb) with its arguments
set -u
cd "$(dirname "$0")"
mode=${1:-start}; shift
pkgs="mono-devel libmono-system-windows-forms4.0-cil libmono-system-web4.0-cil libmono-webbrowser4.0-cil libmono-system-xml-linq4.0-cil ca-certificates-mono xvfb xauth openssl"
missing=$(for p in $pkgs; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
  apt-get update -q >/dev/null && DEBIAN_FRONTEND=noninteractive apt-get install -y -q $missing >/dev/null || exit 1
fi
out=src/bin/Debug/net48
projects="src stubs/StubServer stubs/MonoWebKit"
[ "$mode" = test ] && { projects="$projects tests/ObsaLio.Tests"; out=tests/ObsaLio.Tests/bin/Debug/net48; }
for p in $projects; do dotnet build -nologo -v q "$p" > stubs/build.log || { cat stubs/build.log; exit 1; }; done
cp stubs/MonoWebKit/bin/Debug/net48/mono-webkit.dll "$out/"
bash stubs/certs.sh > stubs/build.log 2>&1 || { cat stubs/build.log; exit 1; }

port=${OBSALIO_STUB_PORT:-8877}
mono stubs/StubServer/bin/Debug/net48/StubServer.exe stubs/data stubs/certs/server.pfx "$port" > stubs/stubs.log 2>&1 &
stub=$!
trap 'kill $stub 2>/dev/null' EXIT
for i in $(seq 50); do (echo > /dev/tcp/127.0.0.1/$port) 2>/dev/null && break; sleep 0.2; done
export http_proxy=http://127.0.0.1:$port/ MONO_IOMAP=all MONO_BROWSER_ENGINE=webkit

if [ "$mode" = test ]; then
  # The runner is copied beside the tests, so that Application.StartupPath is their folder. FrmMain_Load
  # reads the command line (Command()): the runner's holds an nxso:// address, excluding no test.
  cp ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/* "$out/"
  (cd "$out" && timeout 1200 xvfb-run -a mono xunit.console.exe ObsaLio.Tests.dll -noappdomain -parallel none \
    -nomethod "nxso://txt=a,bc&ck=001000000&b=1&e=2&") | tee stubs/tests.log
  # Judged by the runner's summary: Mono's WinForms may crash finalizing the forms after it.
  read -r total errors failed < <(grep -oP 'Total: \K\d+|Errors: \K\d+|Failed: \K\d+' stubs/tests.log | tail -3 | xargs)
  echo "$(( ${total:-0} - ${errors:-0} - ${failed:-0} )) passed, $(( ${errors:-0} + ${failed:-0} )) failed"
  [ -n "${failed:-}" ] && [ "$errors$failed" = 00 ]
else
  cd "$out"
  if [ -n "${DISPLAY:-}" ]; then mono ObsaLio.exe "$@"; else xvfb-run -a mono ObsaLio.exe "$@"; fi
fi
