#!/usr/bin/env bash
# MelteRio's one command: installs the Debian packages it needs, builds it, brings up the stand-ins,
# then either runs the tests (./run.sh test) or starts the program (./run.sh start). Run as root.
set -euo pipefail
cd "$(dirname "$0")"
root=$(pwd)

# Debian packages: Mono, Xvfb with openbox and trayer, CUPS with the cups-pdf queue, poppler-utils for the PDF renderer, a font for the label API stand-in.
packages="mono-complete xvfb xauth openbox trayer cups printer-driver-cups-pdf poppler-utils fonts-dejavu-core"
if ! dpkg -s $packages >/dev/null 2>&1; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y $packages
fi

dotnet build tests -v q -nologo

# The printer stand-in: CUPS with the "Labels" queue.
bash stubs/printer.sh

# WinForms needs a display. The tests get a bare one, as before. The program gets its own, with the desktop's
# stand-ins on it: openbox, a window manager, and trayer, a system tray that shows the tray icon.
if [ -z "${DISPLAY:-}" ]; then
    if [ "${1:-test}" = start ]; then export DISPLAY=:98; else export DISPLAY=:99; fi
    if ! pgrep -f "Xvfb $DISPLAY" >/dev/null; then
        Xvfb $DISPLAY -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 2
        if [ $DISPLAY = :98 ]; then
            openbox >/dev/null 2>&1 &
            trayer --edge top --align right --widthtype pixel --width 100 --height 32 >/dev/null 2>&1 & sleep 1
        fi
    fi
fi
export MONO_IOMAP=all
# The browser-engine stand-in: Mono loads the assembly mono-webkit from MONO_PATH.
export MONO_BROWSER_ENGINE=webkit
export MONO_PATH="$root/stubs/mono-webkit/bin/Debug/net48"

case "${1:-test}" in
test)
    # A temporary HOME, so that no run touches a user's MelteRio folder or settings.
    export DOTNET_CLI_HOME="$HOME" NUGET_PACKAGES="${NUGET_PACKAGES:-$HOME/.nuget/packages}"
    HOME=$(mktemp -d) dotnet test tests --no-build -nologo
    ;;
start)
    # The help page goes into the base folder, as an installer would put it.
    mkdir -p "$HOME/MelteRio/Help"
    cp src/Help/index.html "$HOME/MelteRio/Help/"
    # The label API stand-in: it points the program's API address at itself.
    mono stubs/LabelApi/bin/Debug/net48/LabelApi.exe "${LABEL_API_PORT:-8085}" "${LABEL_API_USER:-demo}" "${LABEL_API_TOKEN:-demo-token}" &
    api=$!
    trap 'kill $api 2>/dev/null' EXIT
    sleep 1
    mono src/bin/Debug/net48/MelteRio.exe
    ;;
esac
