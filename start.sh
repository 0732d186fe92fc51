#!/usr/bin/env bash
# Builds and starts one of the two programs under Mono with the Windows stand-in from stubs/:
#   ./start.sh PrilaRa    or    ./start.sh ZallaNor
set -e
cd "$(dirname "$0")"
case "$1" in
    PrilaRa) proj=src/App.vbproj; out=src/bin/Release/net48 ;;
    ZallaNor) proj=src/ZallaNor/ZallaNor.vbproj; out=src/ZallaNor/bin/Release/net48 ;;
    *) echo "usage: $0 PrilaRa|ZallaNor" >&2; exit 2 ;;
esac
dotnet build -c Release -nologo -v q -clp:ErrorsOnly "$proj"
source stubs/windows.sh
trap 'kill $(jobs -p) 2>/dev/null || true' EXIT
# On a display of its own a system tray shows the icon, where trayer is installed.
if [ -n "$WIN_OWN_DISPLAY" ] && command -v trayer >/dev/null; then
    trayer --edge top --align right --widthtype pixel --width 120 --heighttype pixel --height 24 >/dev/null 2>&1 &
fi
if [ "$1" = PrilaRa ]; then
    # Off Windows, Environment.SystemDirectory is empty and PrilaRa can't choose its log and crash
    # folders itself: they are set in the user settings Mono keeps for PrilaRa.exe.
    # Written once: a folder used again (WIN_ROOT) keeps the settings PrilaRa saved there.
    mkdir -p "$WIN_ROOT/log"
    conf="$HOME/.local/share/PrilaRa/PrilaRa.exe_Url_$(printf 'file://%s' "$PWD/$out/PrilaRa.exe" | sha1sum | cut -c1-40)"
    mkdir -p "$conf"
    [ -e "$conf/user.config" ] || cat > "$conf/user.config" <<CONFIG
<?xml version="1.0" encoding="utf-8"?>
<configuration>
  <configSections>
    <sectionGroup name="userSettings" type="System.Configuration.UserSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089">
      <section name="My.MySettings" type="System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" requirePermission="false" />
    </sectionGroup>
  </configSections>
  <userSettings>
    <My.MySettings>
      <setting name="LogPath" serializeAs="String"><value>$WIN_ROOT/log</value></setting>
      <setting name="CrashPath" serializeAs="String"><value>$WIN_ROOT/log</value></setting>
    </My.MySettings>
  </userSettings>
</configuration>
CONFIG
fi
echo "This run's registry, settings and logs: $WIN_ROOT; display $DISPLAY"
# Mono lists other Mono processes under their runtime file's name: started through a copy named after
# the program, a running copy is found by the next start ("... is already running!"). Copied once, as
# a running copy's file can't be overwritten.
[ -e "$WIN_ROOT/$1" ] || cp "$(readlink -f "$(command -v mono)")" "$WIN_ROOT/$1"
"$WIN_ROOT/$1" "$out/$1.exe"
