# Environment for the runs (sourced by test.sh and start.sh).
# Printer stand-in: CUPS with a cups-pdf queue "PDF" as the default printer, so that printing gives
# PDF files (under /var/spool/cups-pdf/ or ~/PDF). Started here when cupsd is installed and not running.
if command -v cupsd >/dev/null 2>&1; then
  lpstat -r >/dev/null 2>&1 || { cupsd; for i in $(seq 40); do lpstat -r >/dev/null 2>&1 && break; sleep 0.25; done; }
  lpstat -v PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
  [ "$(lpstat -d 2>/dev/null)" = "system default destination: PDF" ] || lpadmin -d PDF 2>/dev/null
fi
