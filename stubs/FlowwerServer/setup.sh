#!/usr/bin/env bash
# Sets up and starts the flowwer stand-in (Server.vb) on https port 443 of this machine.
# Usage: setup.sh INSTANCE TOKEN UPLOAD_FOLDER   (as root: it writes /etc/hosts and binds port 443)
# Once, and again for a key that Mono can't serve or a CA that it doesn't trust: a local CA and a
# certificate for *.flowwer2.de, installed for Mono's HttpListener, and the CA made trusted for Mono
# (cert-sync --user).
# Each time: INSTANCE.flowwer2.de mapped to this machine in /etc/hosts, a stand-in started before
# stopped, the stand-in started with TOKEN and UPLOAD_FOLDER.
set -euo pipefail
instanz=$1 token=$2 ablage=$3
here=$(cd "$(dirname "$0")" && pwd)
exe=$here/bin/Release/net48/FlowwerServer.exe
[ -f "$exe" ] || dotnet build "$here/FlowwerServer.vbproj" -c Release -v q -nologo >/dev/null
listener=$HOME/.config/.mono/httplistener
mkdir -p "$listener" "$ablage"
# Mono's HttpListener (btls) resets every connection for a key of which openssl shows a component
# shorter than usual: a private exponent under the modulus's length, or an exponent1, exponent2 or
# coefficient under half of it. Such a key is made anew, one that an earlier run left included.
kurz() {
  openssl rsa -in "$1" -noout -text 2>/dev/null | awk '/^[a-zA-Z]/ { feld = $1; next }
    { n[feld] += gsub(/[0-9a-f][0-9a-f]/, "") }
    END { m = n["modulus:"] - 1; exit !(n["privateExponent:"] < m || n["exponent1:"] < m / 2 || n["exponent2:"] < m / 2 || n["coefficient:"] < m / 2) }'
}
if [ ! -f "$listener/443.pvk" ] || kurz "$listener/443.pvk"; then
  tmp=$(mktemp -d)
  # A name of its own for each CA: cert-sync drops an earlier one by its name, and the new one with it.
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=flowwer stand-in CA $(openssl rand -hex 4)" \
    -keyout "$tmp/ca.key" -out "$tmp/ca.crt" 2>/dev/null
  while openssl req -newkey rsa:2048 -nodes -subj "/CN=*.flowwer2.de" -keyout "$tmp/srv.key" -out "$tmp/srv.csr" 2>/dev/null &&
    kurz "$tmp/srv.key"; do :; done
  printf 'subjectAltName=DNS:*.flowwer2.de\nextendedKeyUsage=serverAuth\n' > "$tmp/ext"
  openssl x509 -req -in "$tmp/srv.csr" -CA "$tmp/ca.crt" -CAkey "$tmp/ca.key" -CAcreateserial -days 3650 \
    -extfile "$tmp/ext" -out "$tmp/srv.crt" 2>/dev/null
  openssl x509 -in "$tmp/srv.crt" -outform DER -out "$listener/443.cer"
  openssl rsa -in "$tmp/srv.key" -outform PVK -pvk-none -out "$listener/443.pvk" 2>/dev/null
  cert-sync --quiet --user "$tmp/ca.crt"
  rm -rf "$tmp"
fi
grep -q "[[:space:]]$instanz\.flowwer2\.de\$" /etc/hosts || echo "127.0.0.1 $instanz.flowwer2.de" >> /etc/hosts
pidfile=$listener/flowwer-stand-in.pid
[ -f "$pidfile" ] && kill "$(cat "$pidfile")" 2>/dev/null && sleep 1
nohup mono "$exe" "$token" "$ablage" > "$ablage/../flowwer-stand-in.log" 2>&1 &
echo $! > "$pidfile"
# It is up once a TLS handshake with it yields a certificate that Mono's trust store accepts. If not,
# key and CA are made anew, five times at most; after that, the handshake's end, the machine's kind
# and the log are shown.
for warten in $(seq 1 20); do
  sleep 1
  antwort=$(openssl s_client -connect 127.0.0.1:443 -CApath "$HOME/.config/.mono/new-certs/Trust" </dev/null 2>&1 || true)
  grep -q 'Verify return code: 0 (ok)' <<< "$antwort" && break
  if ! grep -q CONNECTED <<< "$antwort"; then
    kill -0 "$(cat "$pidfile")" 2>/dev/null && [ "$warten" -lt 20 ] && continue
  elif [ "${FLOWWER_NEU:-0}" -lt 5 ]; then
    rm "$listener/443.pvk"; FLOWWER_NEU=$((${FLOWWER_NEU:-0} + 1)) exec bash "$0" "$@"
  fi
  tail -n 5 <<< "$antwort"; uname -m; cat "$ablage/../flowwer-stand-in.log"; exit 1
done
echo "flowwer stand-in: https://$instanz.flowwer2.de/api/Public/documents (token $token), uploads in $ablage/$instanz"
