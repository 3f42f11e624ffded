#!/bin/bash
# EvviRio: build and test, or start the program, under Mono.
#   ./run.sh test    builds the solution and runs every test (under Xvfb)
#   ./run.sh start   builds and starts EvviRio (under Xvfb when no DISPLAY is set)
set -o pipefail
cd "$(dirname "$0")"
ROOT=$PWD
export MONO_IOMAP=all
export FONTCONFIG_FILE=$ROOT/fontconfig/fonts.conf
export DOTNET_CLI_UI_LANGUAGE=en DOTNET_NOLOGO=1 DOTNET_CLI_TELEMETRY_OPTOUT=1
if [ ! -d "$HOME/.locale/ja_JP.UTF-8" ]; then
  mkdir -p "$HOME/.locale" && localedef -i ja_JP -f UTF-8 "$HOME/.locale/ja_JP.UTF-8" 2>/dev/null
fi
export LOCPATH=$HOME/.locale LANG=ja_JP.UTF-8
XVFB=(xvfb-run -a -s "-noreset -screen 0 1280x1024x24")

case "$1" in
  test)
    # Excel output hands the saved file to xdg-open; in tests no opener is wanted.
    export BROWSER=true
    "${XVFB[@]}" dotnet test EvviRio.sln 2>&1 | tee test.out; rc=$?
    awk '/Failed:.*Passed:/{gsub(/,/,""); for(i=1;i<=NF;i++){if($i=="Failed:")f+=$(i+1); if($i=="Passed:")p+=$(i+1)}} END{printf "%d passed, %d failed\n",p,f; exit (p==0)}' test.out || rc=1
    exit $rc ;;
  start)
    dotnet build EvviRio.sln >/dev/null || { echo "build failed"; exit 1; }
    cd 003_EvviRio/src/bin/Debug/net48 || exit 1
    if [ -n "$DISPLAY" ]; then exec mono EvviRio.exe; else exec "${XVFB[@]}" mono EvviRio.exe; fi ;;
  *)
    echo "usage: $0 test|start"; exit 2 ;;
esac
