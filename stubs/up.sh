#!/usr/bin/env bash
# Brings up the stand-ins for the web sites that the data module reads (run as root): the Debian
# packages they need, /etc/hosts entries that point the sites at 127.0.0.1, the stub web server
# (Stub.vb) on port 80, socat serving m.sojson.com over HTTPS with a certificate that Mono trusts,
# and 7z.exe (beside this file) for uncompress. Safe to run again.
set -e
cd "$(dirname "$0")"
pkgs="mono-devel xvfb xauth socat p7zip-full ca-certificates-mono openssl fonts-wqy-microhei"
dpkg -s $pkgs >/dev/null 2>&1 || { apt-get update -qq; DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $pkgs >/dev/null; }
for h in baidu.umaman.com update.example f.apiplus.net m.sojson.com; do
  grep -q " $h\$" /etc/hosts || echo "127.0.0.1 $h" >> /etc/hosts
done
cert=/usr/local/share/ca-certificates/m.sojson.com.crt key=/etc/ssl/private/m.sojson.com.pem
if [ ! -f "$cert" ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj /CN=m.sojson.com \
    -addext subjectAltName=DNS:m.sojson.com -keyout "$key" -out "$cert" 2>/dev/null
  update-ca-certificates >/dev/null 2>&1
  cert-sync --quiet /etc/ssl/certs/ca-certificates.crt
fi
if ! (exec 3<>/dev/tcp/127.0.0.1/80) 2>/dev/null; then
  dotnet build stub.vbproj -o bin -nologo -v q >/dev/null
  nohup mono bin/stub.exe >/tmp/stub.log 2>&1 &
  for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/80) 2>/dev/null && break; sleep 0.2; done
fi
if ! (exec 3<>/dev/tcp/127.0.0.1/443) 2>/dev/null; then
  nohup socat OPENSSL-LISTEN:443,fork,reuseaddr,cert="$cert",key="$key",verify=0 TCP:127.0.0.1:80 >/tmp/socat.log 2>&1 &
  for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/443) 2>/dev/null && break; sleep 0.2; done
fi
chmod +x 7z.exe
