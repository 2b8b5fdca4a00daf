#!/usr/bin/env bash
# Runs a command on a desktop: the display there is, or else a virtual one (Xvfb) with a window
# manager, which activates new windows as a desktop does (Windows Forms' Activated needs it).
if [ -n "${DISPLAY:-}" ]; then exec "$@"; fi
exec xvfb-run -a -s "-screen 0 1024x768x24" bash -c \
  'matchbox-window-manager -use_titlebar no >/dev/null 2>&1 & sleep 0.5; "$@"' desktop "$@"
