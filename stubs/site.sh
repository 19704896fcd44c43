#!/usr/bin/env bash
# Stand-in for the data submission web site (see SchemaSite/Program.vb): builds it, makes a
# self-signed certificate for localhost that Mono trusts, and starts it on https://localhost:PORT.
# Usage: bash stubs/site.sh PORT REVISION FOLDER [COMMAND...]
# With a command, runs it with SITE_STUB_ADDRESS, SITE_STUB_REVISION and SITE_STUB_FOLDER set,
# then stops the stand-in and exits with the command's status; without one, serves until stopped.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
port=$1 revision=$2 folder=$3
shift 3
mkdir -p "$here/cert" "$folder"
if [ ! -f "$here/cert/cert.pem" ]; then
  # A subject of its own, as Mono's store files a certificate under its subject's hash.
  openssl req -x509 -newkey rsa:2048 -nodes -days 365 -subj "/CN=localhost/OU=stand-in $(date +%s%N)" -addext subjectAltName=DNS:localhost \
    -keyout "$here/cert/key.pem" -out "$here/cert/cert.pem" 2>/dev/null
fi
cert-sync --quiet --user "$here/cert/cert.pem"
dotnet build -nologo -v q "$here/SchemaSite" -o "$here/SchemaSite/bin/out" >/dev/null
Logging__LogLevel__Default=Warning dotnet "$here/SchemaSite/bin/out/SchemaSite.dll" "$port" "$revision" "$folder" "$here/cert/cert.pem" "$here/cert/key.pem" &
pid=$!
trap 'kill $pid 2>/dev/null' EXIT
for _ in $(seq 60); do
  curl -sk -o /dev/null "https://localhost:$port/" && break
  sleep 0.5
done
if [ $# -eq 0 ]; then wait $pid; exit; fi
SITE_STUB_ADDRESS=https://localhost:$port SITE_STUB_REVISION=$revision SITE_STUB_FOLDER=$folder "$@"
