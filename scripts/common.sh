# Shared by start.sh and test.sh (sourced): the machine set-up the programs expect, run as root.
#   PCOTT_ROOT (default ~/pcott): "Program Files (x86)/Pellatra_ott" (install folder), "Users/motel"
#   (%USERPROFILE%), vendor-state/ (the stand-in server's data), ca/ (local certificate authority).
REPO=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
PCOTT_ROOT=${PCOTT_ROOT:-$HOME/pcott}
PF86="$PCOTT_ROOT/Program Files (x86)"
INSTALL="$PF86/Pellatra_ott"
PROFILE="$PCOTT_ROOT/Users/motel"
CA=${PCOTT_CA:-$PCOTT_ROOT/ca}
export MONO_IOMAP=all PCOTT_INSTALL_DIR="$INSTALL" LD_LIBRARY_PATH="$INSTALL"

build() {
  make -s -C "$REPO/stubs/native"
  dotnet build "$REPO/Pcott.slnx" -c Release -nologo -v q -clp:ErrorsOnly
}

hosts() {  # every host the programs name: stubs/server/hosts.txt and the *.example urls in the code
  { grep -v '^#' "$REPO/stubs/server/hosts.txt"
    grep -rhoE --exclude-dir=bin --exclude-dir=obj --exclude-dir=.git 'https?://[A-Za-z0-9.-]*\.example' "$REPO" | sed -E 's#https?://##'
  } | sort -u
}

setup_machine() {  # /etc/hosts, a local CA trusted by Mono, the server certificate, Chrome's registry value
  for h in $(hosts); do grep -qE "^127\.0\.0\.1[[:space:]]+$h\$" /etc/hosts || echo "127.0.0.1 $h" >> /etc/hosts; done
  mkdir -p "$CA"
  if [ ! -f "$CA/ca.key" ]; then
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=Pcott stand-in CA" \
      -keyout "$CA/ca.key" -out "$CA/ca.crt" 2>/dev/null
  fi
  if ! cmp -s "$CA/ca.crt" /usr/local/share/ca-certificates/pcott-stand-in-ca.crt; then
    cp "$CA/ca.crt" /usr/local/share/ca-certificates/pcott-stand-in-ca.crt
    update-ca-certificates >/dev/null 2>&1 && cert-sync --quiet /etc/ssl/certs/ca-certificates.crt
  fi
  mkdir -p /etc/chromium/policies/managed  # chromium does not read the system's list: it takes the CA by machine policy
  printf '{"CACertificates": ["%s"]}\n' "$(openssl x509 -in "$CA/ca.crt" -outform DER | base64 -w0)" > /etc/chromium/policies/managed/pcott-ca.json
  san=$(hosts | sed 's/^/DNS:/' | paste -sd,)
  openssl req -newkey rsa:2048 -nodes -subj "/CN=vendor stand-in" -keyout "$CA/server.key" -out "$CA/server.csr" 2>/dev/null
  openssl x509 -req -in "$CA/server.csr" -CA "$CA/ca.crt" -CAkey "$CA/ca.key" -CAcreateserial -days 825 \
    -extfile <(echo "subjectAltName=$san") -out "$CA/server.crt" 2>/dev/null
  ln -f /usr/lib/chromium/chromium /usr/lib/chromium/chrome  # scripts/chrome runs it: processes named chrome
  ver=$(chromium --version 2>/dev/null | awk '{print $2}')
  reg="$HOME/.mono/registry/CurrentUser/software/google/chrome/blbeacon"
  mkdir -p "$reg"
  printf '<values>\n<value name="version"\ntype="string">%s</value>\n</values>\n' "$ver" > "$reg/values.xml"
  reg="$HOME/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/app paths/chrome.exe"
  mkdir -p "$reg"
  printf '<values>\n<value name=""\ntype="string">%s</value>\n</values>\n' "$REPO/scripts/chrome" > "$reg/values.xml"
  mkdir -p /windows/system32  # c:\windows\system32 under MONO_IOMAP=all: the sound panel and mixer the launcher starts
  mcs -nologo -r:System.Windows.Forms.dll -out:/windows/system32/control.exe "$REPO/stubs/windows/soundpanel.cs"
  cp -f /windows/system32/control.exe /windows/system32/sndvol.exe
}

start_server() {  # (re)starts the stand-in vendor server in the background on 80/443 with $VENDOR_STATE_DIR
  export VENDOR_STATE_DIR=${VENDOR_STATE_DIR:-$PCOTT_ROOT/vendor-state} VENDOR_CERT="$CA/server.crt" VENDOR_KEY="$CA/server.key"
  pidf="$PCOTT_ROOT/vendor-server.pid"; mkdir -p "$PCOTT_ROOT"
  [ -f "$pidf" ] && kill "$(cat "$pidf")" 2>/dev/null && sleep 0.5
  mkdir -p "$VENDOR_STATE_DIR"
  python3 "$REPO/stubs/server/server.py" >> "$VENDOR_STATE_DIR/server.log" 2>&1 &
  echo $! > "$pidf"
  for _ in $(seq 50); do curl -sk -o /dev/null https://127.0.0.1/ && return 0; sleep 0.2; done
  echo "stand-in server did not start: see $VENDOR_STATE_DIR/server.log" >&2; return 1
}

lay_out() {  # the install folder with the built programs, and the user's profile
  mkdir -p "$INSTALL" "$PROFILE"
  for d in 001_UpdateMlauncher 002_MLauncher3 003_UpdateCDriver; do
    [ -d "$REPO/$d/src/bin/Release" ] && cp -f "$REPO/$d/src/bin/Release/"*.{exe,dll,so} "$INSTALL/" 2>/dev/null || true
  done
  # the browser extension stand-in, packed, where LaunchWebDriver looks for it
  ext=$(mktemp -d) && cp -r "$REPO/stubs/extension" "$ext/pcott30" && mkdir -p "$PROFILE/AppData/Local/Pellatra/Pcott"
  "$REPO/scripts/chrome" --headless --user-data-dir="$ext/profile" --pack-extension="$ext/pcott30" >/dev/null 2>&1
  cp -f "$ext/pcott30.crx" "$PROFILE/AppData/Local/Pellatra/Pcott/" && rm -rf "$ext"
  [ -f "$INSTALL/chromedriver.exe" ] || mcs -nologo -out:"$INSTALL/chromedriver.exe" "$REPO/stubs/server/chromedriver.cs"
}
