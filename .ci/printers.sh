#!/bin/bash
# The printers of this machine: CUPS with a PDF printer as the default printer, so a printout
# becomes a PDF in /var/spool/cups-pdf/ANONYMOUS/ (named after the job's title), and a
# pseudo-terminal standing in for the receipt printer's serial port (/tmp/ttyTermica) that records the
# bytes it gets in /tmp/termica.bin. Run as root; safe to run again.
set -e
export DEBIAN_FRONTEND=noninteractive
PACOTES="cups cups-client cups-bsd printer-driver-cups-pdf ghostscript fonts-dejavu-core libgdiplus libmono-i18n-west4.0-cil socat poppler-utils"
if ! dpkg -s $PACOTES >/dev/null 2>&1; then
  apt-get update -qq
  apt-get install -y -qq --no-install-recommends $PACOTES >/dev/null
fi
# every job to one folder, whoever prints it, each in a file of its own (the job id leads the name)
sed -i -e 's|^#\?Out .*|Out /var/spool/cups-pdf/ANONYMOUS|' -e 's|^#\?AnonDirName .*|AnonDirName /var/spool/cups-pdf/ANONYMOUS|' \
       -e 's|^#\?AnonUMask .*|AnonUMask 0000|' -e 's|^#\?Label .*|Label 2|' /etc/cups/cups-pdf.conf
mkdir -p /var/spool/cups-pdf/ANONYMOUS && chmod 1777 /var/spool/cups-pdf/ANONYMOUS
if ! lpstat -r 2>/dev/null | grep -q "is running"; then
  mkdir -p /run/cups
  /usr/sbin/cupsd
  for i in $(seq 1 50); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.2; done
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
  PPD=$(ls /usr/share/ppd/cups-pdf/*.ppd 2>/dev/null | head -1)
  lpadmin -p PDF -v cups-pdf:/ -E ${PPD:+-P "$PPD"}
fi
cupsenable PDF; cupsaccept PDF
lpadmin -d PDF
# the receipt printer's serial port
if ! [ -e /tmp/ttyTermica ] || ! pgrep -f "link=/tmp/ttyTermica" >/dev/null; then
  rm -f /tmp/ttyTermica
  setsid socat -u pty,link=/tmp/ttyTermica,raw,echo=0,ignoreeof OPEN:/tmp/termica.bin,creat,append </dev/null >/dev/null 2>&1 &
  for i in $(seq 1 50); do [ -e /tmp/ttyTermica ] && break; sleep 0.1; done
fi
lpstat -d
ls -l /tmp/ttyTermica
