#!/bin/sh
# Stand-in for the serial receipt printer (with its cash drawer) or the serial customer display
# that DalvoRia drives through SerialPort. socat makes a pseudo-terminal at the port name the
# settings give (settings.printer_port_name / display_port_name) and device.py plays the device:
# it keeps every byte received in OUTPUT_FILE and answers the drawer status requests.
# usage: serial_device.sh PORT_PATH OUTPUT_FILE     (runs until killed)
exec socat PTY,link="$1",raw,echo=0 EXEC:"python3 $(dirname "$(readlink -f "$0")")/device.py '$2'"
