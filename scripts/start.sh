#!/usr/bin/env bash
# Builds the explorer, starts the stand-in web server and opens the explorer's window
# (under Xvfb when there is no display). The stand-in stops when the window is closed.
source "$(dirname "$0")/setup.sh" 001_ReadXML/src/App.vbproj
standin
app=001_ReadXML/src/bin/App/Debug/net48/App.exe
if [ -n "${DISPLAY:-}" ]; then mono "$app"; else xvfb-run -a mono "$app"; fi
