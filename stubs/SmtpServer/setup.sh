#!/usr/bin/env bash
# Setup for the SMTP stand-in (stubs/SmtpServer): builds it (bin/Debug/net48/SmtpServer.exe, run by
# Mono) and makes its TLS certificate once, a self-signed one for localhost, which this machine is then
# made to trust: it is added to the system CA list and that list is synced into Mono's certificate
# store (cert-sync), which System.Net.Mail.SmtpClient under Mono checks with EnableSsl=True.
#
#   bash stubs/SmtpServer/setup.sh [DIR]     (DIR holds cert.pem, key.pem, cert.pfx; default below)
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
dir="${1:-${SMTP_STANDIN_DIR:-/var/lib/smtp-standin}}"
trusted=/usr/local/share/ca-certificates/smtp-standin.crt

dotnet build "$here/SmtpServer.csproj" -nologo -v q -clp:ErrorsOnly

mkdir -p "$dir"
if [ ! -s "$dir/cert.pfx" ]; then
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=localhost" \
        -addext "subjectAltName=DNS:localhost,IP:127.0.0.1" \
        -addext "basicConstraints=critical,CA:TRUE" \
        -keyout "$dir/key.pem" -out "$dir/cert.pem" 2>/dev/null
    # PKCS#12 in the older ciphers, which Mono's certificate reader takes
    openssl pkcs12 -export -in "$dir/cert.pem" -inkey "$dir/key.pem" -out "$dir/cert.pfx" -passout pass: \
        -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1
fi
if ! cmp -s "$dir/cert.pem" "$trusted"; then
    cp "$dir/cert.pem" "$trusted"
    update-ca-certificates >/dev/null 2>&1
fi
cert-sync --quiet /etc/ssl/certs/ca-certificates.crt
echo "SMTP stand-in ready: certificate $dir/cert.pfx (trusted by the system and Mono)"
