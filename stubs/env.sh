# Environment for test.sh and start.sh (sourced by both).

# user32 stand-in (stubs/user32): built with the machine's C compiler when missing or older than
# its source, and found by Mono through LD_LIBRARY_PATH (RalsaroSys.dll.config maps user32.dll).
_user32="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)/user32"
[ "$_user32/libuser32.so" -nt "$_user32/user32.c" ] || cc -shared -fPIC -O2 -o "$_user32/libuser32.so" "$_user32/user32.c"
export LD_LIBRARY_PATH="$_user32${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
