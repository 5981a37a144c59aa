#!/usr/bin/env bash
# The printer stand-in: a printer is a device, so CUPS with a cups-pdf queue named PDF stands in
# for it, as the default printer. Each job printed on it lands as a PDF file in the folder given as
# the first argument (/tmp/printed by default), named after the job with its job id.
set -eu
out=${1:-/tmp/printed}
mkdir -p "$out"
sed -i "s|^Out .*|Out $out|; s|^#\?Label .*|Label 1|" /etc/cups/cups-pdf.conf
running() { lpstat -r | grep -qx "scheduler is running"; }
running || cupsd
for i in $(seq 50); do running && break; sleep 0.2; done
lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
