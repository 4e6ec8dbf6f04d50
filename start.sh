#!/usr/bin/env bash
# FormMatik'i başlatır: SQL Server yerine geçen (127.0.0.1:14330, veritabanı ~/.formmatik/FormMatik.db),
# PDF yazıcısıyla cupsd ve mono altında FormMatik.exe (ekran yoksa xvfb-run ile). Kapanınca başlattıklarını durdurur.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
mkdir -p ~/.formmatik ~/PDF
dotnet stubs/SqlServerStandIn/bin/Release/net10.0/SqlServerStandIn.dll --port 14330 --db ~/.formmatik/FormMatik.db --schema src/Veritabani.sql &
SUNUCU=$!
CUPS=""
if ! pgrep -x cupsd >/dev/null; then
  cupsd -f & CUPS=$!
  sleep 1
fi
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_noopt.ppd -E
lpadmin -d PDF
for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null && break; sleep 0.2; done
if [ -n "${DISPLAY:-}" ]; then
  mono src/bin/Release/net48/FormMatik.exe
else
  xvfb-run -a -s "-screen 0 1366x768x24" mono src/bin/Release/net48/FormMatik.exe
fi
kill $SUNUCU ${CUPS:+$CUPS} 2>/dev/null
