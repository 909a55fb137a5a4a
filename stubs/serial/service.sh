# Serial device stand-ins (sourced with start|stop by tests/run.sh and run/prepare.sh).
# start: builds ptyfix.so and preloads it, so that Mono's SerialPort can open pseudo-terminals,
# then starts the receipt printer and the customer display (serial_device.sh) on
# $SERIAL_STUB_DIR/ttyPRN and $SERIAL_STUB_DIR/ttyVFD; what each receives is kept in printer.bin
# and display.bin beside them. Point settings.printer_port_name / display_port_name there.
# stop: ends the two devices.
case "$1" in
  start)
    export SERIAL_STUB_DIR="${SERIAL_STUB_DIR:-/tmp/serial-stub}"
    mkdir -p "$SERIAL_STUB_DIR"
    gcc -shared -fPIC -O2 -o "$SERIAL_STUB_DIR/ptyfix.so" "$(dirname "${BASH_SOURCE[0]}")/ptyfix.c" -ldl
    export LD_PRELOAD="$SERIAL_STUB_DIR/ptyfix.so${LD_PRELOAD:+:$LD_PRELOAD}"
    "$(dirname "${BASH_SOURCE[0]}")/serial_device.sh" "$SERIAL_STUB_DIR/ttyPRN" "$SERIAL_STUB_DIR/printer.bin" &
    serial_printer_pid=$!
    "$(dirname "${BASH_SOURCE[0]}")/serial_device.sh" "$SERIAL_STUB_DIR/ttyVFD" "$SERIAL_STUB_DIR/display.bin" &
    serial_display_pid=$!
    for n in 1 2 3 4 5 6 7 8 9 10; do
      [ -e "$SERIAL_STUB_DIR/ttyPRN" ] && [ -e "$SERIAL_STUB_DIR/ttyVFD" ] && break
      sleep 0.2
    done
    ;;
  stop)
    kill ${serial_printer_pid:-} ${serial_display_pid:-} 2>/dev/null || true
    ;;
esac
