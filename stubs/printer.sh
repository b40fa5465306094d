#!/usr/bin/env bash
# Stand-in for a printer, a device this machine lacks: Debian's CUPS scheduler with a PDF printer
# (cups-pdf) as the default printer, so that Mono's print preview and printing find one. Printed
# pages become PDF files (cups-pdf writes them under ~/PDF or /var/spool/cups-pdf). Run it once
# before starting the program; it starts the scheduler only when it is not running.
set -eu
if ! lpstat -r 2>/dev/null | grep -q "is running"; then
    cupsd
    for i in $(seq 1 50); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.2; done
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
    lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
fi
lpadmin -d PDF
