#!/usr/bin/env bash
# Builds ZENVITO, its stand-ins (stubs/) and its tests. See README.md.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build ZENVITO.slnx -nologo -v q

host=stubs/Host/bin/Debug/net48
# The stand-in programs are one program under several names. Those the code finds by process
# name or starts by bare name with the shell are native executables, bundled by mkbundle.
mkbundle --simple --no-machine-config --no-config -L /usr/lib/mono/4.5 -o $host/bundle $host/Host.exe >/dev/null
mkdir -p $host/path
cp $host/Host.exe $host/winhost.exe
cp $host/Host.exe $host/path/sc
cp $host/Host.exe $host/path/Net
chmod +x $host/path/sc $host/path/Net
cp $host/bundle $host/path/rundll32.exe

# Beside the program and beside the tests: the Windows DLL stand-ins and the program's bin folder.
for app in src/bin/Debug/net48 tests/bin/Debug/net48; do
  gcc -shared -fPIC -O2 -o $app/libkernel32.so stubs/kernel32/kernel32.c -lpthread
  gcc -shared -fPIC -O2 -o $app/libuser32.so stubs/user32/user32.c -lX11
  mkdir -p $app/bin
  cp $host/bundle $app/bin/conn.exe
  cp $host/bundle $app/bin/ipsecc.exe
  cp $host/Host.exe $app/bin/ikev1.exe
done
