#!/usr/bin/env bash
# actCapture on Linux: builds the program and the stand-ins in stubs/, then
#   ./run.sh          starts the program (Xvfb is started when there is no display)
#   ./run.sh test     installs what is missing, builds and runs the tests inside Xvfb
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
OUT=$ROOT/src/bin/Debug/net48

install_missing() {
    local need=()
    command -v mono >/dev/null || need+=(mono-complete)
    command -v Xvfb >/dev/null || need+=(xvfb)
    command -v resgen >/dev/null || need+=(mono-devel)
    command -v gcc >/dev/null || need+=(gcc)
    for p in libx11-dev libxres-dev libxfixes-dev libxcomposite-dev libxtst-dev libgdiplus x11-apps x11-utils xdotool xterm; do
        dpkg -s $p >/dev/null 2>&1 || need+=($p)
    done
    if [ ${#need[@]} -gt 0 ]; then
        apt-get update -qq
        DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
    fi
}

build() {
    dotnet build src/actCapture.vbproj -nologo -v q
    dotnet build stubs/OldConfigConverter/OldConfigConverter.vbproj -nologo -v q -o "$OUT"
    gcc -shared -fPIC -O2 -o "$OUT/libactwinapi.so" stubs/winapi*.c -lX11 -lXRes -lXfixes -lXcomposite -lXtst -ldl -lpthread
}

display() {
    if [ -z "${DISPLAY:-}" ]; then
        export DISPLAY=:${XVFB_DISPLAY:-99}
        if ! xdpyinfo >/dev/null 2>&1; then
            # a socket or lock left by a server that has gone is replaced by Xvfb itself
            Xvfb "$DISPLAY" -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
            for _ in $(seq 50); do xdpyinfo >/dev/null 2>&1 && break; sleep 0.1; done
        fi
    fi
    export MONO_IOMAP=all
    export PATH=$ROOT/stubs:$PATH
}

case "${1:-start}" in
    test)
        install_missing
        build
        display
        bash tests/run-tests.sh
        ;;
    *)
        build
        display
        exec mono --debug "$OUT/actCapture.exe"
        ;;
esac
