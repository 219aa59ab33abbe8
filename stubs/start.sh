#!/usr/bin/env bash
# Starts the stand-ins: a display, MariaDB with the schemas and accounts, the SVN server (Apache with
# mod_dav_svn) with the mod's repository, the web stand-in server, a game folder with the game stand-in and
# its uninstall entry, and the first-install archive. Then, unless --services is given, the launcher.
# Everything it makes lies under $ERS_STANDINS (default /tmp/ersberlin-standins). Build first (README).
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
state=${ERS_STANDINS:-/tmp/ersberlin-standins}
web_port=18089 svn_port=18090 inner_port=18091
bin=$root/001_ElsaNoEmergencyERSBerlin/src/bin/Debug/net48
mkdir -p "$state"

# Display
if [ -z "${DISPLAY:-}" ]; then export DISPLAY=:99; fi
if ! xdpyinfo -display "$DISPLAY" >/dev/null 2>&1; then
  (Xvfb "$DISPLAY" -screen 0 1280x1024x24 >/dev/null 2>&1 &)
  for _ in $(seq 50); do xdpyinfo -display "$DISPLAY" >/dev/null 2>&1 && break; sleep 0.2; done
fi

# MariaDB
if ! mysqladmin ping >/dev/null 2>&1; then
  mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
  (mysqld_safe --user=mysql >/dev/null 2>&1 &)
  for _ in $(seq 100); do mysqladmin ping >/dev/null 2>&1 && break; sleep 0.3; done
fi
mysql < "$root/stubs/accounts.sql"
mysql FT.Ocelot < "$root/002_LORVETRO/src/Schema.sql"
mysql FT.Ocelot.Mirror < "$root/002_LORVETRO/src/Schema.sql"
mysql < "$root/001_ElsaNoEmergencyERSBerlin/src/Schema.sql"

# The mod's SVN repository, committed in three revisions from stubs/mod/r1..r3
repo=$state/svn/languages
if [ ! -d "$repo" ]; then
  mkdir -p "$state/svn" && svnadmin create "$repo"
  wc=$(mktemp -d) && svn checkout -q "file://$repo" "$wc"
  messages=("Berlin units and map" "More units for Berlin" "Vehicle list")
  for n in 1 2 3; do
    cp -r "$root/stubs/mod/r$n/." "$wc/" && svn add -q --force "$wc" && svn commit -q -m "${messages[$((n-1))]}" "$wc"
  done
  rm -rf "$wc"
fi
chown -R www-data:www-data "$repo"

# Apache serving /svn/languages; svn reaches it as its http proxy
if ! curl -s -o /dev/null "http://127.0.0.1:$svn_port/svn/languages/"; then
  cat > "$state/apache.conf" <<CONF
ServerRoot /etc/apache2
ServerName svn.mod-updates.example
Listen 127.0.0.1:$svn_port
PidFile $state/apache.pid
ErrorLog $state/apache-error.log
User www-data
Group www-data
LoadModule mpm_prefork_module /usr/lib/apache2/modules/mod_mpm_prefork.so
LoadModule authz_core_module /usr/lib/apache2/modules/mod_authz_core.so
LoadModule dav_module /usr/lib/apache2/modules/mod_dav.so
LoadModule dav_svn_module /usr/lib/apache2/modules/mod_dav_svn.so
<Location /svn/languages>
  DAV svn
  SVNPath $repo
</Location>
CONF
  apache2 -f "$state/apache.conf" -k start
  for _ in $(seq 50); do curl -s -o /dev/null "http://127.0.0.1:$svn_port/svn/languages/" && break; sleep 0.2; done
fi
mkdir -p ~/.subversion
cat > ~/.subversion/servers <<CONF
[global]
http-proxy-host = 127.0.0.1
http-proxy-port = $svn_port
CONF

# Files the web stand-in serves: the first-install archive (the mod's working copy, 7z with FirstInstall's
# password), its picture, and the Setup.exe that the update and exception downloads fetch
www=$state/www
rm -rf "$www" && cp -r "$root/stubs/www" "$www"
staging=$(mktemp -d)
svn checkout -q "http://svn.mod-updates.example/svn/languages" "$staging/.ERSUpdate"
(cd "$staging" && 7z a -bd -pARCHIVE_PASSWORD "$www/updates.example/files/ERSBerlin.7z" .ERSUpdate >/dev/null)
rm -rf "$staging"
mkdir -p "$www/downloads.example"
cp "$root/stubs/Game/bin/Debug/net48/GameStandIn.exe" "$www/downloads.example/Setup.exe"

# The stand-in certificate for the https addresses, trusted in the user's Mono certificate store
certs=$state/certs
if [ ! -f "$certs/server.pfx" ]; then
  mkdir -p "$certs"
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=ERS Berlin stand-in" \
    -addext "subjectAltName=DNS:login-service.example,DNS:updates.example" -addext "basicConstraints=critical,CA:TRUE" \
    -keyout "$certs/server.key" -out "$certs/server.pem" 2>/dev/null
  openssl pkcs12 -export -passout pass: -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 \
    -inkey "$certs/server.key" -in "$certs/server.pem" -out "$certs/server.pfx"
fi
cert-sync --quiet --user "$certs/server.pem"

# Web stand-in server; Mono's web calls reach it through http_proxy (https ones as CONNECT)
if ! curl -s -o /dev/null "http://127.0.0.1:$web_port/"; then
  (mono "$root/stubs/Server/bin/Debug/net48/StandInServer.exe" "$web_port" "$www" "$root/stubs/users.txt" "$repo" "$certs/server.pfx" "$inner_port" > "$state/server.log" 2>&1 &)
  for _ in $(seq 50); do curl -s -o /dev/null "http://127.0.0.1:$web_port/" && break; sleep 0.2; done
fi

# The game folder with the game stand-in, and its uninstall entry in Mono's registry
game=$state/game
mkdir -p "$game"
for exe in em4.exe ERS.exe ERSLeitstelle.exe; do cp "$root/stubs/Game/bin/Debug/net48/GameStandIn.exe" "$game/$exe"; done
key=/etc/mono/registry/LocalMachine/software/microsoft/windows/currentversion/uninstall/ersberlin-standin
mkdir -p "$key"
printf '<values>\n<value name="DisplayName"\ntype="string">Stars 4</value>\n<value name="UninstallString"\ntype="string">%s/</value>\n</values>\n' "$game" > "$key/values.xml"

echo "stand-ins ready: web proxy http://127.0.0.1:$web_port, svn proxy 127.0.0.1:$svn_port, game $game, display $DISPLAY"
if [ "${1:-}" != "--services" ]; then
  cd "$bin" && http_proxy=http://127.0.0.1:$web_port MONO_IOMAP=all exec mono ElsaNoEmergencyERSBerlin.exe "$@"
fi
