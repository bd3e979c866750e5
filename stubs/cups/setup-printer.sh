#!/bin/sh
# Stands in for the desk's receipt printer: starts CUPS (directly, no systemd needed) when it
# is not running and adds a queue "PDF" that prints to PDF files through cups-pdf.
# Needs root and Debian's cups, cups-client, printer-driver-cups-pdf.
# The PDFs land in ~/PDF of the user who printed (/root/PDF for root), as cups-pdf.conf's Out says.
set -e
QUEUE=${1:-PDF}

if ! lpstat -r 2>/dev/null | grep -q 'is running'; then
  mkdir -p /run/cups
  cupsd </dev/null >/dev/null 2>&1   # it goes to the background itself; its log is /var/log/cups/error_log
  for i in $(seq 50); do
    lpstat -r 2>/dev/null | grep -q 'is running' && break
    sleep 0.2
  done
fi

if ! lpstat -p "$QUEUE" >/dev/null 2>&1; then
  lpadmin -p "$QUEUE" -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
fi
# A queue left paused or rejecting by an earlier run prints again.
if lpstat -p "$QUEUE" | grep -q disabled; then cupsenable "$QUEUE"; fi
if lpstat -a "$QUEUE" | grep -q 'not accepting'; then cupsaccept "$QUEUE"; fi
lpstat -d 2>/dev/null | grep -q '^system default destination:' || lpadmin -d "$QUEUE"

echo "printer $QUEUE ready; PDFs in $(sed -n 's/^Out[[:space:]]*//p' /etc/cups/cups-pdf.conf | sed "s|\${HOME}|$HOME|")"
