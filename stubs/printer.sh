#!/usr/bin/env bash
# The printer replacement, for start.sh and .ci/run: these machines have no printer, so Debian's
# CUPS with its PDF printer (packages cups and printer-driver-cups-pdf) stands in. Starts the
# scheduler if it isn't running, adds the queue PDF if it is missing and makes it the default;
# each job becomes a PDF under ~/PDF. Mono reads the printers when a program starts, so this
# runs before it. cupsd is a system service and is left running.
if ! lpstat -r 2>/dev/null | grep -q "is running"; then
  cupsd
  for _ in $(seq 50); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.1; done
fi
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_noopt.ppd 2>/dev/null
lpadmin -d PDF
