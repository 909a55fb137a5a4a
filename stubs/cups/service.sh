# The printers here: CUPS with the PDF printer as the default queue, so PrintDocument (reports,
# A4 receipts, statements) has a valid printer; pages land as PDF files in CUPS-PDF's folder
# (/var/spool/cups-pdf/ANONYMOUS or ~/PDF). Installs nothing (packages: cups printer-driver-cups-pdf).
# Use: bash stubs/cups/service.sh start|stop, or source it and call cups_service_start/stop.

cups_service_start() {
    pidof cupsd >/dev/null || { mkdir -p /run/cups; cupsd -f >/dev/null 2>&1 & }
    for _ in 1 2 3 4 5 6 7 8 9 10; do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.5; done
    lpstat -p PDF >/dev/null 2>&1 ||
        lpadmin -p PDF -E -v cups-pdf:/ -m "$(lpinfo -m 2>/dev/null | awk '/CUPS-PDF/ {print $1; exit}')"
    lpadmin -d PDF
}

cups_service_stop() {
    [ -f /run/cups/cupsd.pid ] && kill "$(cat /run/cups/cupsd.pid)" 2>/dev/null
    return 0
}

case "${1:-}" in
    start) cups_service_start ;;
    stop) cups_service_stop ;;
esac
