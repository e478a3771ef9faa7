#!/usr/bin/env bash
# Starts the stand-in trading server (stubs/TradingServer) and the program, under Xvfb when there
# is no display. Build first with "dotnet build LanroTra.sln". At the login, type:
#   Server 127.0.0.1, Port 9878 (the server's FixPort), URL http://127.0.0.1:8085/webservice/request
#   (its HttpPort), User ID demo, Password demo123.
set -u
root=$(cd "$(dirname "$0")/.." && pwd)
program="$root/010_LanroTra/src/bin/Debug/net48"
server="$root/stubs/TradingServer/bin/Debug/net48"
export MONO_IOMAP=all

# Debug mode, in which the login offers editable host, port and margin URL, is the registry value
# that ConfigurationService reads; Mono keeps its registry in files.
export MONO_REGISTRY_PATH="${MONO_REGISTRY_PATH:-$HOME/.mono/registry}"
key="$MONO_REGISTRY_PATH/LocalMachine/software/obmelor/viking"
mkdir -p "$key"
echo '<values><value name="debugLevel" type="string">1</value></values>' > "$key/values.xml"

# The client's TargetCompId setting must be the server's comp ID. A new profile takes it in as the
# program takes in settings from a config file in the default profile (CopySettingsToDatabase).
compid=$(sed -n 's/.*key="CompId" value="\([^"]*\)".*/\1/p' "$server/TradingServer.exe.config")
profile="${XDG_DATA_HOME:-$HOME/.local/share}/LanroTra/profiles/default"
if [ ! -e "$profile/modelTraderPlugin.db3" ]; then
  mkdir -p "$profile"
  echo "<configuration><WhitelabelStrings><add key=\"TARGET_COMP_ID\" value=\"$compid\" /></WhitelabelStrings></configuration>" \
    > "$profile/LanroTra.exe.config"
fi

# A stand-in server that already answers on its web port (started alone, as the README shows) is
# used and left running; else one is started here and stopped when the program exits.
port=$(sed -n 's/.*key="HttpPort" value="\([0-9]*\)".*/\1/p' "$server/TradingServer.exe.config")
if ! (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
  (cd "$server" && exec mono TradingServer.exe < /dev/null) &
  server_pid=$!
  trap 'kill $server_pid 2>/dev/null' EXIT
  sleep 2
fi

# The FIX engine finds its data dictionary and writes its logs under the current directory.
cd "$program"
if [ -n "${DISPLAY:-}" ]; then
  mono LanroTra.exe
else
  xvfb-run -a -s "-screen 0 1280x1024x24" mono LanroTra.exe
fi
