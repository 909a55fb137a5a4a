#!/bin/bash
# Starts Updater, the admin utility (updates, database admin, support, OPOS devices) (see prepare.sh).
services=1
source "$(dirname "$0")/prepare.sh"
start Updater.exe "$@"
