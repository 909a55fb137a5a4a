#!/bin/bash
# Starts DalvoRia, the point-of-sale program, from the install folder (see prepare.sh).
services=1
source "$(dirname "$0")/prepare.sh"
start DalvoRia.exe "$@"
