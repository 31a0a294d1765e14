#!/usr/bin/env bash
# Stand-in for the update server of the version check (Get_DLversion), which can't be had here.
# Run as root: makes a certificate for updates.example, trusts it, points updates.example at this
# machine in /etc/hosts and serves stubs/version.txt over HTTPS on port 443, printing each request
# (socat -v) so that its User-Agent can be read. Ctrl+C stops it; the hosts line and the trust stay.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
if [ "${1:-}" = serve ]; then    # one connection: socat hands it to this script
    read -r line
    printf 'HTTP/1.0 200 OK\r\nContent-Type: text/plain\r\n\r\n'
    exec cat "$here/version.txt"
fi
dir=/tmp/update-server
mkdir -p "$dir"
if [ ! -f "$dir/cert.pem" ]; then
    openssl req -x509 -newkey rsa:2048 -nodes -days 365 -subj /CN=updates.example \
        -addext subjectAltName=DNS:updates.example -keyout "$dir/key.pem" -out "$dir/cert.pem"
    cp "$dir/cert.pem" /usr/local/share/ca-certificates/updates-example.crt
    update-ca-certificates
fi
grep -q " updates.example$" /etc/hosts || echo "127.0.0.1 updates.example" >> /etc/hosts
exec socat -v OPENSSL-LISTEN:443,reuseaddr,fork,verify=0,cert="$dir/cert.pem",key="$dir/key.pem" \
    EXEC:"$here/update-server.sh serve"
