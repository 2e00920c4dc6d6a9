# Stand-in for the Windows registry entry of the .NET Framework 4.8: the key
# HKLM\SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full with its Release value (528040, 4.8),
# written into Mono's registry (LocalMachine lives under /etc/mono/registry; writable by root).
# Mono runs the 4.8 framework but has no such key; iMinilog checks it at start. Sourced by env.sh.
net48_key="/etc/mono/registry/LocalMachine/software/microsoft/net framework setup/ndp/v4/full"
if [ ! -f "$net48_key/values.xml" ]; then
  if mkdir -p "$net48_key" 2>/dev/null; then
    printf '<values>\n<value name="Release"\ntype="int">528040</value>\n</values>\n' > "$net48_key/values.xml"
  else
    echo "stubs/registry/net48.sh: cannot write $net48_key (run as root once)" >&2
  fi
fi
unset net48_key
