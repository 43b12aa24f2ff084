#!/bin/bash
# Builds everything the program needs into bin/: the native stand-ins (gcc), the helper of the
# SendMessage stand-in, the library and the program; the log monitor stand-in into logmon2/.
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p bin
gcc -shared -fPIC -O2 -Wall -o bin/libdsheng4-64.so stubs/dsheng4/*.c -lpthread
gcc -shared -fPIC -O2 -Wall -o bin/libUSER32.so stubs/win32/user32.c
for n in libuser32.so libUser32.so; do cp bin/libUSER32.so bin/$n; done
gcc -shared -fPIC -O2 -Wall -o bin/libkernel32.so stubs/win32/kernel32.c
dotnet build stubs/win32/Win32Helper.csproj -c Release -o bin -nologo -v q -clp:NoSummary
dotnet build 002_PrinoRixPrinoRix/src/PrinoRixPrinoRix.vbproj -c Release -o bin -nologo -v q -clp:NoSummary
dotnet build stubs/logmon2/logmon2.csproj -c Release -o logmon2/app -nologo -v q -clp:NoSummary
# Mono names a process after its executable file (a managed .exe runs as "mono-sgen"), and the
# main window looks for a process "logmon2": so the stand-in is bundled with the runtime into
# one native logmon2.exe.
mkbundle --simple -o logmon2/logmon2.exe logmon2/app/logmon2.exe --config /etc/mono/config \
  --machine-config /etc/mono/4.5/machine.config > /dev/null
