#!/bin/sh
# Starts the installer here: builds it, starts the stand-in server (stubs/server) on 127.0.0.1 at
# FODM_PORT (default 8080), registers the stand-in Java runtime (stubs/jre) in Mono's registry as an
# installed runtime would, and runs the installer under MONO_IOMAP=all on the current DISPLAY.
set -e
cd "$(dirname "$0")/.."
port="${FODM_PORT:-8080}"
dotnet build src/InstallerCS.vbproj -v q -nologo
python3 stubs/server/server.py "$port" &
server=$!
trap 'kill $server' EXIT
csharp -e "Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@\"Software\JavaSoft\Java Runtime Environment\1.6\").SetValue(\"JavaHome\", \"$PWD/stubs/jre\");"
echo "Type 127.0.0.1:$port as Server Host."
MONO_IOMAP=all mono src/bin/Debug/net48/InstallerCS.exe
