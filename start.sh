#!/usr/bin/env bash
# Starts DORVONIA.exe as on the vessel's PC, on this Linux machine: builds what is missing, lays
# out the working folder run/ that stands for the PC's drives, starts the hardware stand-in on a
# serial pair linked as COM1 there, and runs the program under Mono with the Windows API stand-in.
# Closing the program stops the stand-ins. UNIT_TYPE=2 makes the hardware report a 510.
set -uo pipefail
root=$(cd "$(dirname "$0")" && pwd)
run=${RUN_DIR:-$root/run}
exe=$root/DORVONIA/src/bin/Release/net48/DORVONIA.exe
sim=$root/stubs/HardwareSim/bin/Release/net48/HardwareSim.exe

need=""
for t in mono:mono-complete xvfb-run:xvfb socat:socat gcc:gcc; do
    command -v "${t%%:*}" >/dev/null 2>&1 || need="$need ${t#*:}"
done
# The forms are laid out for Windows' Microsoft Sans Serif; fontconfig would give the wider DejaVu
# Sans, by which Mono's autoscaling widens every form past the 800-pixel screen.
[ -e /usr/share/fonts/truetype/liberation/LiberationSans-Regular.ttf ] || need="$need fonts-liberation"
if [ -n "$need" ]; then
    export DEBIAN_FRONTEND=noninteractive
    apt-get update -q && apt-get install -y -q $need </dev/null || exit 1
fi
mkdir -p "$root/build"
if [ ! "$root/build/libkernel32.so" -nt "$root/stubs/kernel32.c" ]; then
    gcc -shared -fPIC -O2 -o "$root/build/libkernel32.so" "$root/stubs/kernel32.c" -lpthread || exit 1
fi
for p in DORVONIA/src/DORVONIA.vbproj stubs/HardwareSim/HardwareSim.vbproj stubs/System.Management/System.Management.vbproj; do
    out=$(dotnet build "$root/$p" -c Release -nologo -v q 2>&1) || { echo "$out"; echo "build failed: $p"; exit 1; }
done

# Under Mono on Linux a backslash is an ordinary file-name character: the PC's C:\DORVONIA\x is
# the file "C:\DORVONIA\x" in the working folder. The shipped files (DORVONIA/Drive/C/... and
# the built screen strings in the build's Drive/C/...) are copied to those names; D:\Active, the
# writable flash, gets what the PC's installation put there (the settings from their locked
# defaults) unless it already has them.
mkdir -p "$run/D:\\Active\\"
for drive in "$root/DORVONIA/Drive" "$(dirname "$exe")/Drive"; do
    cd "$drive" || exit 1
    find . -type f ! -name .gitattributes | while read -r f; do
        w=${f#./}
        w=${w/\//:\\}
        cp "$f" "$run/${w//\//\\}"
    done
done
cd "$run" || exit 1
# The installed PC's touch screen is calibrated: the installation leaves the marker the program
# writes after calibrating (delete it to have the program calibrate at its next start).
[ -e "D:\\Active\\DORVONIA.CFG" ] || printf 'TouchScreen has been calibrated.' >"D:\\Active\\TSCalDone.txt"
seed() { [ -e "D:\\Active\\$2" ] || cp "C:\\DORVONIA\\Locked\\$1" "D:\\Active\\$2"; }
seed DORVONIA.DEF DORVONIA.CFG
seed BF610CONTROL.DEF CONTROL0.CFG
if [ "${UNIT_TYPE:-1}" = 2 ]; then seed BF510SterSeq.DEF 510STERCFG0.XML; else seed BF610SterSeq.DEF 610STERCFG0.XML; fi
# The PC's registry (Mono keeps it in files): Windows' own DevicePath key, with the Edgeport
# drivers' folder the program adds to it on first start.
export MONO_REGISTRY_PATH=$run/registry
key=$MONO_REGISTRY_PATH/LocalMachine/software/microsoft/windows/currentversion
if [ ! -e "$key/values.xml" ]; then
    mkdir -p "$key"
    printf '<values>\n<value name="DevicePath"\ntype="expand">%%SystemRoot%%\\inf;&quot;C:\\Edgeport Drivers&quot;</value>\n</values>\n' >"$key/values.xml"
fi
# Mono keeps HKEY_CURRENT_USER in $HOME/.mono/registry: the program runs with HOME=run/, whose
# .mono/registry is the same folder. Every Windows PC has both users' Control Panel\Desktop keys.
mkdir -p .mono "$MONO_REGISTRY_PATH/CurrentUser/control panel/desktop" "$MONO_REGISTRY_PATH/Users/.default/control panel/desktop"
ln -sfn ../registry .mono/registry
# Stand-in for the PC's RdEPName.bat, which the program runs to list the Edgeport USB serial
# device into D:\ACTIVE\EPConfig.txt: there is none here, so nothing to remap.
printf '#!/bin/sh\n: >%s\n' "'D:\\ACTIVE\\EPConfig.txt'" >RdEPName.bat && chmod +x RdEPName.bat
# Stand-ins for the PC's own programs that the program starts (volume control, the clocks of the
# status screen, the utility that Exit opens, the installed software updater, the touch-screen
# calibrators of the ELO and TouchKit drivers): each records its call
# in standin.log and ends. Mono's Shell wants a program named by a Windows path under that name, and
# starts it from the path with its backslashes as folders; the update copies its updater to
# D:\NBSSOFTUPDATE.EXE and starts it, so that name's folder path links to it.
for p in sndvol32.exe Control.exe 'C:\DORVONIA\ClockApp.exe' 'C:\DORVONIA\QUAVOVEXUtility.exe' 'C:\DORVONIA\NBSSOFTUPDATE.EXE' \
    'C:\Program Files\EloTouchSystems\EloVa.exe' 'C:\Windows\System32\xAuto4PtsCal.exe'; do
    f=${p//\\//}
    mkdir -p "$(dirname "$f")"
    printf '#!/bin/sh\nprintf "%%s %%s\\n" "${0##*/}" "$*" >>"$STANDIN_LOG"\n' >"$f" && chmod +x "$f"
    [ "$f" = "$p" ] || ln -sf "$f" "$p"
done
mkdir -p D: && ln -sfn '../D:\NBSSOFTUPDATE.EXE' D:/NBSSOFTUPDATE.EXE

rm -f COM1 HW
socat -d -d pty,raw,echo=0,link=COM1 pty,raw,echo=0,link=HW 2>socat.log &
pids=$!
trap 'kill $pids 2>/dev/null' EXIT
trap 'exit 130' INT TERM
for _ in $(seq 50); do [ -e COM1 ] && [ -e HW ] && break; sleep 0.1; done
mono "$sim" HW --unit-type "${UNIT_TYPE:-1}" >hardware.log 2>&1 &
pids="$pids $!"

# Mono 6.8 draws no text in a Label whose one line is taller than the label: Arial
# (Liberation Sans here) is drawn at 0.85 of its size so that the small Arial labels draw, and keeps
# its name on the font it gets, which Mono's drawing asks fontconfig for again.
printf '<?xml version="1.0"?>\n<fontconfig>\n<include ignore_missing="yes">/etc/fonts/fonts.conf</include>\n<alias binding="same"><family>Microsoft Sans Serif</family><prefer><family>Liberation Sans</family></prefer></alias>\n<match target="font"><test target="pattern" name="family" qual="first"><string>Arial</string></test><edit name="family" mode="prepend"><string>Arial</string></edit><edit name="pixelsize"><times><name>pixelsize</name><double>0.85</double></times></edit></match>\n</fontconfig>\n' >fonts.conf
export FONTCONFIG_FILE=$run/fonts.conf
export LD_LIBRARY_PATH="$root/build${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
# What the program asks of the PC itself (screensaver, computer name, reboot) lands on the API
# stand-in, which records it here.
export STANDIN_LOG=$run/standin.log
# Mono looks on MONO_PATH before its own assemblies: the program gets the WMI stand-in there.
app=(env LD_PRELOAD="$root/build/libkernel32.so" MONO_PATH="$root/stubs/System.Management/bin/Release/net48" HOME="$run" mono "$exe")
if [ -n "${DISPLAY:-}" ]; then
    "${app[@]}"
else
    xvfb-run -a -s "-screen 0 800x600x24" "${app[@]}"
fi
