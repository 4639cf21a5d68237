#!/bin/sh
# Stand-in for a signer's token: makes a self-signed test certificate and puts it, with its
# private key, into Mono's certificate store for the current user. Run it once.
set -e
PASSWORD=test
DIR=$(mktemp -d)
openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=SignOffline Test" -keyout "$DIR/key.pem" -out "$DIR/cert.pem"
openssl pkcs12 -export -legacy -passout pass:$PASSWORD -inkey "$DIR/key.pem" -in "$DIR/cert.pem" -out "$DIR/test.pfx"
certmgr -add -c -p $PASSWORD My "$DIR/test.pfx"
certmgr -importKey -c -p $PASSWORD My "$DIR/test.pfx"
# The program opens the store named MY; Mono keeps the user's personal store in the folder My.
STORE="$HOME/.config/.mono/certs"
[ -e "$STORE/MY" ] || ln -s My "$STORE/MY"
rm -rf "$DIR"
