#!/bin/bash
# Makes the stand-in server's test CA and certificate into stubs/certs/ (only the missing ones),
# then lets Mono trust the CA. The PFX has an empty password.
set -e
cd "$(dirname "$0")" && mkdir -p certs && cd certs
if [ ! -f ca.pem ] || [ ! -f ca.key ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=ObsaLio stub test CA $(date +%s%N)" -keyout ca.key -out ca.pem \
    -addext "basicConstraints=critical,CA:TRUE" -addext "keyUsage=critical,keyCertSign,cRLSign"
  rm -f server.pfx
fi
if [ ! -f server.pfx ] || [ ! -f server.key ] || [ ! -f server.pem ]; then
  san=""
  for h in config-main.example stats.example www.baidu.com www.sogou.com www.so.com www.google.com www.bing.com search.yahoo.com www.search.com; do
    san="$san${san:+,}DNS:$h"
  done
  openssl req -newkey rsa:2048 -nodes -subj "/CN=config-main.example" -keyout server.key -out server.csr
  printf 'subjectAltName=%s\nbasicConstraints=CA:FALSE\nextendedKeyUsage=serverAuth\n' "$san" > server.ext
  openssl x509 -req -days 3650 -in server.csr -CA ca.pem -CAkey ca.key -set_serial "0x$(openssl rand -hex 8)" \
    -extfile server.ext -out server.pem
  openssl pkcs12 -export -in server.pem -inkey server.key -out server.pfx -passout pass: \
    -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1
  rm -f server.csr server.ext
fi
cert-sync --user ca.pem
