#!/bin/bash
# Starts one program the way its users run it: scripts/start.sh UpdateMlauncher | UpdateCDriver | MLauncher2
# (builds, sets up the machine and the stand-in server, lays out the install folder, runs it under Mono; on an
# Xvfb display :99 when no DISPLAY is set). The server and Xvfb stay up for the programs started in turn.
set -e
. "$(dirname "$0")/common.sh"
prog=${1:?usage: scripts/start.sh UpdateMlauncher|UpdateCDriver|MLauncher2}
build
setup_machine
start_server
lay_out
cd "$INSTALL"
# Under Mono a program's process bears the name of the runtime that runs it, and the programs it starts run
# on the same runtime: the updater and the launcher run on a copy named Mlauncher2, the launcher's name.
runtime=mono
if [ "$prog" != UpdateCDriver ]; then
  runtime="$PCOTT_ROOT/runtime/Mlauncher2"
  mkdir -p "$PCOTT_ROOT/runtime" && cp -u /usr/bin/mono-sgen "$runtime"
fi
# MONO_PATH: the programs also find in the install folder the libraries this build names otherwise than the
# updater's copy list (DotNetZip.dll for Ionic.Zip.dll, System.Resources.Extensions.dll).
run=(env "USERPROFILE=$PROFILE" "ProgramFiles(x86)=$PF86" "MONO_PATH=$INSTALL" "$runtime" "$prog.exe")
if [ -z "$DISPLAY" ]; then
  export DISPLAY=:99
  [ -e /tmp/.X11-unix/X99 ] || { Xvfb :99 -screen 0 1280x800x24 >/dev/null 2>&1 & sleep 1; }
fi
"${run[@]}"
