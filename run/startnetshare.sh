#!/bin/bash
# Starts StartNetShare, which shares the Database folder (see prepare.sh).
services=0
source "$(dirname "$0")/prepare.sh"
start StartNetShare.exe "$@"
