#!/bin/sh
# Stand-in for a signer's token: makes a self-signed test certificate and puts it, with its
# private key, into Mono's certificate store for the current user. Run it once.
set -e
PASSWORD=test
DIR=$(mktemp -d)
# Mono hands a key on to its TLS library in a form that library refuses when a part of the key
# is shorter than its full length, and the certificate then comes without its key: make keys
# until no part is short (d 256 bytes, p, q, dp, dq and qinv 128).
until [ -s "$DIR/key.pem" ] && openssl asn1parse -in "$DIR/key.pem" | awk -F: '(NR == 5 && length($NF) < 512) || (NR > 5 && length($NF) < 256) { short = 1 } END { exit short }'; do
    openssl genrsa -traditional -out "$DIR/key.pem" 2048 2>/dev/null
done
openssl req -x509 -new -key "$DIR/key.pem" -days 3650 -subj "/CN=SignOffline Test" -out "$DIR/cert.pem"
openssl pkcs12 -export -legacy -passout pass:$PASSWORD -inkey "$DIR/key.pem" -in "$DIR/cert.pem" -out "$DIR/test.pfx"
certmgr -add -c -p $PASSWORD My "$DIR/test.pfx"
certmgr -importKey -c -p $PASSWORD My "$DIR/test.pfx"
# The program opens the store named MY; Mono keeps the user's personal store in the folder My.
STORE="$HOME/.config/.mono/certs"
[ -e "$STORE/MY" ] || ln -s My "$STORE/MY"
rm -rf "$DIR"
