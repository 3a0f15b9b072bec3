#!/usr/bin/env bash
# Starts the Twitch.tv stand-in of TwitchStandIn/ on 127.0.0.1:443, unless it already answers there.
# Once: makes a CA and a certificate for www.twitch.tv (in certs/), has the machine (and so Mono)
# trust the CA, and maps www.twitch.tv to 127.0.0.1 in /etc/hosts. Needs root, openssl, mono and
# ca-certificates-mono. The channels it serves are those of channels.txt beside this script.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
certs=$here/certs
if (exec 3<>/dev/tcp/127.0.0.1/443) 2>/dev/null; then
    echo "The Twitch.tv stand-in already answers on 127.0.0.1:443"
    exit 0
fi
if [ ! -f "$certs/server.pfx" ]; then
    mkdir -p "$certs"
    cd "$certs"
    # A name of its own for each CA, as Mono's store keeps the first certificate of a name.
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=Twitch.tv stand-in CA $(date +%s)" \
        -keyout ca.key -out ca.crt 2>/dev/null
    openssl req -newkey rsa:2048 -nodes -subj "/CN=www.twitch.tv" -keyout server.key -out server.csr 2>/dev/null
    printf 'subjectAltName=DNS:www.twitch.tv\n' > server.ext
    openssl x509 -req -in server.csr -CA ca.crt -CAkey ca.key -CAcreateserial -days 3650 \
        -extfile server.ext -out server.crt 2>/dev/null
    openssl pkcs12 -export -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -passout pass: \
        -inkey server.key -in server.crt -out server.pfx
    cd "$here"
fi
if ! cmp -s "$certs/ca.crt" /usr/local/share/ca-certificates/twitch-stand-in.crt; then
    cp "$certs/ca.crt" /usr/local/share/ca-certificates/twitch-stand-in.crt
    update-ca-certificates >/dev/null 2>&1
fi
grep -q "www.twitch.tv" /etc/hosts || echo "127.0.0.1 www.twitch.tv" >> /etc/hosts
dotnet build -nologo -v quiet -o "$here/TwitchStandIn/bin/run" "$here/TwitchStandIn/TwitchStandIn.vbproj" >/dev/null
nohup mono "$here/TwitchStandIn/bin/run/TwitchStandIn.exe" "$here/channels.txt" "$certs/server.pfx" \
    > "$certs/stand-in.log" 2>&1 &
for _ in $(seq 100); do
    if (exec 3<>/dev/tcp/127.0.0.1/443) 2>/dev/null; then
        echo "The Twitch.tv stand-in answers on 127.0.0.1:443"
        exit 0
    fi
    sleep 0.2
done
echo "The Twitch.tv stand-in did not start; see $certs/stand-in.log" >&2
exit 1
