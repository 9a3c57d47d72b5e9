#!/usr/bin/env bash
# Builds, starts the flowwer stand-in and opens the Outlook stand-in window with the add-in loaded.
# Usage: ./start.sh [mailbox folder]    (default ~/Postfach)
# The flowwer stand-in takes FLOWWER_INSTANZ (default demo), FLOWWER_TOKEN (default demo-token) and
# FLOWWER_ABLAGE (default ~/flowwer-ablage); enter the same instance and token in the settings dialog.
set -euo pipefail
cd "$(dirname "$0")"
postfach=$(realpath -m "${1:-$HOME/Postfach}")
source ./prepare.sh
bash stubs/FlowwerServer/setup.sh "${FLOWWER_INSTANZ:-demo}" "${FLOWWER_TOKEN:-demo-token}" "${FLOWWER_ABLAGE:-$HOME/flowwer-ablage}"
LANG=de_DE.UTF-8 MONO_IOMAP=all exec mono stubs/OutlookStart/bin/Release/net48/OutlookStart.exe "$postfach"
