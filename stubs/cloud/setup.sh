#!/usr/bin/env bash
# Setup for the cloud stand-in (cloud.py), idempotent: a local CA and one certificate for the four
# host names, the CA in the system store (Debian's ca-certificates-mono hook passes it on to Mono),
# and the names mapped to 127.0.0.1 in /etc/hosts.
set -euo pipefail
NAMES="cloud.service.example cloud-eu.ocrsdk.com api.wit.ai stt.api.cloud.yandex.net"
DIR="${CLOUD_STUB_CERTS:-/var/lib/cloud-stub}"
mkdir -p "$DIR"
cd "$DIR"
if [ ! -f ca.crt ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=Cloud stand-in local CA" \
    -keyout ca.key -out ca.crt 2>/dev/null
fi
if [ ! -f server.crt ]; then
  SAN=$(for n in $NAMES; do printf 'DNS:%s,' "$n"; done)
  openssl req -newkey rsa:2048 -nodes -subj "/CN=cloud.service.example" -keyout server.key -out server.csr 2>/dev/null
  printf 'subjectAltName=%s\nbasicConstraints=CA:FALSE\nextendedKeyUsage=serverAuth\n' "${SAN%,}" > ext.cnf
  openssl x509 -req -in server.csr -CA ca.crt -CAkey ca.key -CAcreateserial -days 3650 -extfile ext.cnf -out server.crt 2>/dev/null
fi
if ! cmp -s ca.crt /usr/local/share/ca-certificates/cloud-stub-ca.crt; then
  cp ca.crt /usr/local/share/ca-certificates/cloud-stub-ca.crt
  update-ca-certificates >/dev/null 2>&1
fi
for n in $NAMES; do
  grep -qE "^127\.0\.0\.1[[:space:]]+$n\$" /etc/hosts || echo "127.0.0.1 $n" >> /etc/hosts
done
