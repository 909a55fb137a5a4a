#!/bin/bash
# Starts file_update, which replaces Updater.exe with Updates/Updater.exe (see prepare.sh).
services=0
source "$(dirname "$0")/prepare.sh"
start file_update.exe "$@"
