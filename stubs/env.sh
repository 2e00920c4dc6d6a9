# Environment for test.sh and start.sh (sourced by both).
_stubs="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"

# Builds stubs/$1/$2.c into lib$2.so with the machine's C compiler when missing or older.
_stub_c() {
  [ "$_stubs/$1/lib$2.so" -nt "$_stubs/$1/$2.c" ] || cc -shared -fPIC -O2 -o "$_stubs/$1/lib$2.so" "$_stubs/$1/$2.c" -ldl
}

# user32 stand-in (stubs/user32): RalsaroSys.dll.config maps user32.dll to libuser32.so, which
# Mono finds through LD_LIBRARY_PATH.
_stub_c user32 user32 && export LD_LIBRARY_PATH="$_stubs/user32${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"

# Magick.NET's native library is opened with RTLD_DEEPBIND (stubs/magick/deepbind.c).
_stub_c magick deepbind && export LD_PRELOAD="$_stubs/magick/libdeepbind.so${LD_PRELOAD:+:$LD_PRELOAD}"

# Windows Explorer stand-in (stubs/explorer/explorer.exe), found by Process.Start("explorer.exe", …).
export PATH="$_stubs/explorer:$PATH"

# The .NET Framework 4.8 entry of the Windows registry (stubs/registry).
. "$_stubs/registry/net48.sh"

# Printer stand-in: CUPS with a cups-pdf queue "PDF" as the default printer, so that printing gives
# PDF files (under /var/spool/cups-pdf/ or ~/PDF). Started here when cupsd is installed and not running.
if command -v cupsd >/dev/null 2>&1; then
  lpstat -r 2>/dev/null | grep -q "is running" || { cupsd; for i in $(seq 40); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.25; done; }
  lpstat -v PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
  [ "$(lpstat -d 2>/dev/null)" = "system default destination: PDF" ] || lpadmin -d PDF 2>/dev/null
fi

# Device search address (README, "Device search address"): every run here sends the UDP search and
# settings to 127.0.0.1, where the stand-in device listens, never to the broadcast address.
grep -sA1 '"AdresseBroadcastUDP"' "$HOME/.mono/registry/CurrentUser/software/sn ralsaro/values.xml" | grep -q '>127.0.0.1<' ||
  csharp -e 'Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"Software\SN Ralsaro").SetValue("AdresseBroadcastUDP", "127.0.0.1");' >/dev/null 2>&1
