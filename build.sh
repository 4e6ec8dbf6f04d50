#!/usr/bin/env bash
# Temiz bir kopyada: makinenin gerektirdiklerini kurar, her şeyi derler ve testleri çalıştırır.
set -uo pipefail
cd "$(dirname "$0")"
PAKETLER="mono-complete xvfb xauth cups printer-driver-cups-pdf xdg-utils mupdf fontconfig fonts-dejavu-core fonts-liberation poppler-utils"
if ! dpkg -s $PAKETLER >/dev/null 2>&1; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $PAKETLER >/dev/null || exit 1
fi
dotnet build -c Release stubs/SqlServerStandIn/SqlServerStandIn.vbproj -nologo -v q || exit 1
dotnet build -c Release tests/FormMatik.Tests/FormMatik.Tests.vbproj -nologo -v q || exit 1

# PDF yazıcısı: basılan sayfalar ~/PDF'e düşer.
pgrep -x cupsd >/dev/null || { cupsd; sleep 1; }
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_noopt.ppd -E
lpadmin -d PDF

export MONO_IOMAP=all
xvfb-run -a -s "-screen 0 1366x768x24" mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/FormMatik.Tests/bin/Release/net48/FormMatik.Tests.dll -parallel none -noshadow 2>&1 | tee /tmp/formmatik-test.log
OZET=$(grep -o "Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*" /tmp/formmatik-test.log | tail -1)
[ -n "$OZET" ] || { echo "0 passed, 1 failed"; exit 1; }
read -r T E F S <<<"$(echo "$OZET" | tr -dc '0-9 ,' | tr ',' ' ')"
echo "$((T - E - F - S)) passed, $((E + F)) failed"
[ $((E + F)) -eq 0 ] && [ "$T" -gt 0 ]
