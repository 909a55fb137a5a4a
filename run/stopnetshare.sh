#!/bin/bash
# Starts StopNetShare, which removes the Database share (see prepare.sh).
services=0
source "$(dirname "$0")/prepare.sh"
start StopNetShare.exe "$@"
