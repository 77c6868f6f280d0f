#!/usr/bin/env bash
# Stand-in servers' set-up (for stubs/Servers, which stands in for the outside services; not the
# real ones). Run as root, as often as you like (it is idempotent):
#   - points every host the suite calls at 127.0.0.1 in /etc/hosts (one marked block),
#   - makes a local certificate authority (kept) and one server certificate for all those names
#     (remade only when the name list changes or it is near expiry), with openssl,
#   - trusts the authority system-wide (update-ca-certificates) and for Mono (cert-sync),
#   - writes certs/server.pfx, which the program loads (certs/ is git-ignored).
set -euo pipefail

HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
CERTS="$HERE/certs"
MARK_BEGIN="# >>> stand-in servers (stubs/Servers/setup.sh) >>>"
MARK_END="# <<< stand-in servers <<<"

if [ "$(id -u)" != "0" ]; then
  echo "setup.sh: run as root (it edits /etc/hosts and the trust stores)" >&2
  exit 1
fi

# The hosts the code names: *.example services, LINE Notify, the Telegram Bot API, and the
# providers' SMTP hosts that the mail sender picks by the user's address.
HOSTS=(
  updates.example update-prod.example update-beta.example downloads.example
  host.verify-service.example verify-host.example
  logs.futuresdesk.example host.example
  lib.sms-gateway.example demo.sms-gateway.example
  notify-api.line.me api.telegram.org
  push-api.example
  www.trading-service.example www.telemetry.example
  host.rollover.example host-beta.rollover.example
  relay.example relay-one.example relay-two.example sync-beta.example
  hooks-a.example hooks-b.example relay1.example relay2.example relay-a.example relay-b.example
  binding.example binding-beta.example
  smtp.gmail.com smtp.mail.yahoo.com smtp.office365.com smtp.mail.me.com smtp.zoho.com
)

need() { command -v "$1" >/dev/null 2>&1; }
if ! need openssl || ! need update-ca-certificates; then
  apt-get update -qq && apt-get install -y -qq openssl ca-certificates >/dev/null
fi

# --- /etc/hosts: replace our marked block (written in place; /etc/hosts may be a mount) ---
block="$MARK_BEGIN"$'\n'
for h in "${HOSTS[@]}"; do block+="127.0.0.1 $h"$'\n'; done
block+="$MARK_END"
current="$(cat /etc/hosts)"
cleaned="$(printf '%s\n' "$current" | awk -v b="$MARK_BEGIN" -v e="$MARK_END" '$0==b{skip=1;next} $0==e{skip=0;next} !skip')"
new="$(printf '%s\n%s\n' "$cleaned" "$block")"
if [ "$new" != "$current" ]; then
  printf '%s\n' "$new" > /etc/hosts
  echo "setup.sh: /etc/hosts updated (${#HOSTS[@]} names)"
fi

# --- certificate authority (made once, kept) ---
mkdir -p "$CERTS"
chmod 700 "$CERTS"
if [ ! -s "$CERTS/ca.key" ] || [ ! -s "$CERTS/ca.crt" ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -sha256 -days 3650 \
    -subj "/CN=Stand-in Servers Local CA $(openssl rand -hex 4)" \
    -addext "basicConstraints=critical,CA:TRUE" -addext "keyUsage=critical,keyCertSign,cRLSign" \
    -keyout "$CERTS/ca.key" -out "$CERTS/ca.crt" 2>/dev/null
  rm -f "$CERTS/server.crt"
  echo "setup.sh: local certificate authority made"
fi

# --- server certificate for all names ---
san="$(printf 'DNS:%s,' "${HOSTS[@]}")DNS:localhost,IP:127.0.0.1"
if [ ! -s "$CERTS/server.crt" ] || [ "$(cat "$CERTS/server.san" 2>/dev/null)" != "$san" ] \
   || ! openssl x509 -in "$CERTS/server.crt" -noout -checkend 2592000 >/dev/null 2>&1 \
   || ! openssl verify -CAfile "$CERTS/ca.crt" "$CERTS/server.crt" >/dev/null 2>&1; then
  openssl req -newkey rsa:2048 -nodes -sha256 -subj "/CN=stand-in servers" \
    -keyout "$CERTS/server.key" -out "$CERTS/server.csr" 2>/dev/null
  printf 'subjectAltName=%s\nbasicConstraints=CA:FALSE\nkeyUsage=critical,digitalSignature,keyEncipherment\nextendedKeyUsage=serverAuth\n' "$san" > "$CERTS/server.ext"
  openssl x509 -req -in "$CERTS/server.csr" -CA "$CERTS/ca.crt" -CAkey "$CERTS/ca.key" -CAcreateserial \
    -days 825 -sha256 -extfile "$CERTS/server.ext" -out "$CERTS/server.crt" 2>/dev/null
  printf '%s' "$san" > "$CERTS/server.san"
  rm -f "$CERTS/server.csr" "$CERTS/server.pfx"
  echo "setup.sh: server certificate made"
fi
if [ ! -s "$CERTS/server.pfx" ]; then
  openssl pkcs12 -export -inkey "$CERTS/server.key" -in "$CERTS/server.crt" -certfile "$CERTS/ca.crt" \
    -passout pass: -out "$CERTS/server.pfx"
fi

# --- trust: system store (OpenSSL, .NET) and Mono's store ---
# One file per checkout, and a CA name of its own, so two checkouts on one machine do not displace each other.
sys_ca=/usr/local/share/ca-certificates/stand-in-servers-ca-$(printf '%s' "$HERE" | sha256sum | cut -c1-8).crt
if ! cmp -s "$CERTS/ca.crt" "$sys_ca"; then
  cp "$CERTS/ca.crt" "$sys_ca"
  update-ca-certificates >/dev/null 2>&1
  rm -f "$CERTS/mono-synced"
  echo "setup.sh: authority trusted system-wide"
fi
if need cert-sync; then
  fingerprint="$(openssl x509 -in "$CERTS/ca.crt" -noout -fingerprint -sha256)"
  if [ "$(cat "$CERTS/mono-synced" 2>/dev/null)" != "$fingerprint" ] || [ ! -d /usr/share/.mono/certs/Trust ]; then
    cert-sync --quiet /etc/ssl/certs/ca-certificates.crt >/dev/null 2>&1 || cert-sync /etc/ssl/certs/ca-certificates.crt
    printf '%s' "$fingerprint" > "$CERTS/mono-synced"
    echo "setup.sh: authority trusted for Mono (cert-sync)"
  fi
else
  echo "setup.sh: cert-sync not found (install mono-complete, then run this again so Mono trusts the authority)" >&2
fi
echo "setup.sh: ready — start with: dotnet run --project stubs/Servers"
