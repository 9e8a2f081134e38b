#!/usr/bin/env bash
# Stand-in for the printer that printing needs (Windows' installed printers; the program stops at
# "プリンタがインストールされていません" without one): CUPS with the virtual PDF printer of cups-pdf,
# added as printer "PDF" and made the default. Mono's System.Drawing.Printing lists it and prints to
# it; cups-pdf writes each job as a PDF file of its own into the printing user's ~/PDF (the home of
# the user's passwd entry: /root/PDF for root; see /etc/cups/cups-pdf.conf). Installs the packages
# where missing (Debian's name for cups-pdf is printer-driver-cups-pdf), starts cupsd unless it
# runs, adds the printer. Needs root.
set -e
need=()
for p in cups cups-client printer-driver-cups-pdf; do
  dpkg -s "$p" >/dev/null 2>&1 || need+=("$p")
done
if [ ${#need[@]} -gt 0 ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y "${need[@]}"
fi
running() { lpstat -r 2>/dev/null | grep -q "scheduler is running"; }
running || cupsd
for i in $(seq 30); do running && break; sleep 1; done
lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_noopt.ppd 2>/dev/null
lpadmin -d PDF
# every job a file of its own (…-job_<n>.pdf): Mono gives each job the same title, and a print that
# goes out as several jobs (a cover apart, another paper) would otherwise keep only its last
lpadmin -p PDF -o Label-default=2
lpstat -d
