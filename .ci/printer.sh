#!/bin/bash
# The printer stand-in: CUPS with the cups-pdf queue "PDF", so a print leaves a PDF on disk
# (as root: the Out folder of /etc/cups/cups-pdf.conf, ${HOME}/PDF, i.e. /root/PDF).
# Installs cups and cups-pdf when missing, starts cupsd when not running, adds the queue when
# missing. Safe to call again.
set -e
if ! command -v cupsd >/dev/null || [ ! -e /usr/lib/cups/backend/cups-pdf ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq cups cups-pdf >/dev/null
fi
# cups-pdf's Ghostscript call without page auto-rotation: it turns some landscape pages of
# image-only output sideways.
conf=/etc/cups/cups-pdf.conf
if [ -e "$conf" ] && ! grep -q "^GSCall .*AutoRotatePages=/None" "$conf"; then
    sed -i '/^GSCall /d' "$conf"
    echo 'GSCall %s -q -dCompatibilityLevel=%s -dNOPAUSE -dBATCH -dSAFER -sDEVICE=pdfwrite -sOutputFile="%s" -dAutoRotatePages=/None -dAutoFilterColorImages=false -dColorImageFilter=/FlateEncode -dPDFSETTINGS=/prepress -c -f %s' >> "$conf"
fi
if ! lpstat -r 2>/dev/null | grep -q "is running"; then
    cupsd
    for i in $(seq 1 50); do
        lpstat -r 2>/dev/null | grep -q "is running" && break
        sleep 0.2
    done
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
    ppd=/usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
    if [ -e "$ppd" ]; then
        lpadmin -p PDF -E -v cups-pdf:/ -P "$ppd"
    else
        lpadmin -p PDF -E -v cups-pdf:/ -m "$(lpinfo -m | grep -i cups-pdf | head -1 | cut -d' ' -f1)"
    fi
    cupsenable PDF
    cupsaccept PDF
fi
