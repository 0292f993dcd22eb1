#!/bin/bash
# Printer stand-in: a CUPS queue "Labels" on cups-pdf, which turns each print job into a PDF.
# Printed pages land in /var/spool/cups-pdf/Labels/, one PDF per job, one page per printed page,
# named by cups-pdf from the job title and ending in "-job_<id>.pdf" (jobs from Mono's
# PrintDocument come out as "Untitled___1__enable-job_<id>.pdf"). cups-pdf picks its folder from the
# home directory of the job's user in /etc/passwd, not from $HOME, so Out is set to this fixed
# folder instead. Run as root; safe to run again while cupsd is already up.
set -e

Out=/var/spool/cups-pdf/Labels
mkdir -p "$Out"
chmod 1777 "$Out"
sed -i "s|^Out .*|Out $Out|" /etc/cups/cups-pdf.conf

if ! lpstat -r 2>/dev/null | grep -q "is running"; then
    cupsd
    until lpstat -r 2>/dev/null | grep -q "is running"; do sleep 0.1; done
fi

lpadmin -p Labels -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
