#!/bin/bash
# Runs the installer class (001) on the install folder, as its setup host does after setup (see
# prepare.sh): moves the old per-user databases and licence key, and asks SetACL for the rights.
services=0
source "$(dirname "$0")/prepare.sh"
cp -u "$root"/001_EEPostInstall/example/bin/Debug/net48/{PostInstall.exe,EEPostInstall.dll} "$home/"
start PostInstall.exe "$home/"
