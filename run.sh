#!/bin/bash
# ./run.sh test            installs what is missing, builds, starts the stand-ins and runs the tests under Xvfb
#                          with a window manager (openbox), which minimising a window needs
# ./run.sh start [folder]  builds, starts the stand-ins and starts upIp in folder (default: run/) on $DISPLAY;
#                          the stand-ins stop when the window is closed
set -e
cd "$(dirname "$0")"
ROOT=$PWD
STATE=${TMPDIR:-/tmp}/upip-stubs

missing=()
for p in mono-complete xvfb xauth openbox nginx-light python3-aiosmtpd fonts-ipafont-gothic; do
    dpkg -s $p >/dev/null 2>&1 || missing+=($p)
done
if [ ${#missing[@]} -gt 0 ]; then
    SUDO=; [ "$(id -u)" = 0 ] || SUDO=sudo
    $SUDO apt-get update -q
    DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -q --no-install-recommends "${missing[@]}"
fi

NGINX="nginx -p $STATE/ -c $ROOT/stubs/nginx.conf -e $STATE/error.log"
mkdir -p $STATE/tmp
$NGINX -s stop 2>/dev/null && sleep 1 || true
$NGINX
/usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:18025 >$STATE/mail.log 2>&1 &
trap "$NGINX -s stop; kill $!" EXIT
until (: </dev/tcp/127.0.0.1/18025) 2>/dev/null; do sleep 0.2; done
echo "stand-ins: pages on 127.0.0.1:18080, mail on 127.0.0.1:18025 (printed to $STATE/mail.log)"

case "$1" in
test)
    dotnet build tests/upIp.Tests.vbproj -nologo -v q
    RUNNER=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
    xvfb-run -a bash -c "openbox >/dev/null 2>&1 & sleep 1; mono $RUNNER tests/bin/Debug/net48/upIp.Tests.dll -parallel none"
    ;;
start)
    dotnet build src/upIp.vbproj -nologo -v q
    DIR=${2:-run}
    mkdir -p "$DIR"
    [ -f "$DIR/ini.xml" ] || cp stubs/ini.xml "$DIR/"
    cd "$DIR"
    mono "$ROOT/src/bin/Debug/net48/upIp.exe"
    ;;
*)
    echo "usage: ./run.sh test | ./run.sh start [folder]"; exit 2
    ;;
esac
