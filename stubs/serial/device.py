# Stand-in for a serial ESC/POS or Star receipt printer with a cash drawer on its kick connector
# (also serves as the customer display, which only receives). Run by serial_device.sh behind a
# socat pseudo-terminal: reads the bytes DalvoRia writes on stdin, appends them to the output
# file, and answers on stdout:
#   ESC p m t1 t2 (27,112,...) or BEL (7)  -> the drawer opens, and shuts DRAWER_OPEN_SECONDS later
#   DLE EOT n (16,4,n)                     -> one status byte, bit 4 set while the drawer is open
#   ENQ (5)                                -> one status byte, bit &H80 set while the drawer is shut
# (the masks and polarity printer_codes.vb pairs with those status requests).
import os, sys, time

out_file = sys.argv[1]
open_seconds = float(os.environ.get("DRAWER_OPEN_SECONDS", "2"))
opened_at = None
pending = b""


def drawer_open():
    return opened_at is not None and time.time() - opened_at < open_seconds


def reply(value):
    os.write(1, bytes([value]))


while True:
    data = os.read(0, 1024)
    if not data:
        break
    with open(out_file, "ab") as f:
        f.write(data)
    pending += data
    i = 0
    while i < len(pending):
        b = pending[i]
        rest = len(pending) - i
        if b == 27 and rest >= 2 and pending[i + 1] == 112:   # ESC p m t1 t2
            if rest < 5:
                break
            opened_at = time.time()
            i += 5
            continue
        if b == 27 and rest == 1:
            break
        if b == 16:                                            # DLE EOT n
            if rest < 3:
                break
            if pending[i + 1] == 4:
                reply(0x12 | (0x04 if drawer_open() else 0))
                i += 3
                continue
        if b == 7:
            opened_at = time.time()
        elif b == 5:
            reply(0x00 if drawer_open() else 0x80)
        i += 1
    pending = pending[i:]
