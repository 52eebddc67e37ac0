#!/bin/bash
# Sets up a PDF printer named "PDF" (Debian's cups and cups-pdf) for LANRERIA's protocol
# printing: starts cupsd unless it runs, then adds the printer and makes it the default.
set -e
if ! lpstat -r 2>/dev/null | grep -q "is running"; then
    /usr/sbin/cupsd
    for i in $(seq 1 30); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 1; done
fi
lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
