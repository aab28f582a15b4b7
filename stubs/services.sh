#!/usr/bin/env bash
# Starts what NordaVik talks to on this machine, as root: MariaDB (schema + sample data), vsftpd FTPS on
# localhost:2121 and the NordaVikServer stand-in on 127.0.0.1:8090; puts the explorer.exe and netsh
# stand-ins in /run/nordavik/tools (for PATH). Re-running resets data and FTP files.
# Needs mariadb-server, vsftpd, openssl, mono (ca-certificates-mono) and the .NET SDK installed.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
top=$(dirname "$here")
run=/run/nordavik
mkdir -p "$run"

# --- MariaDB: lower_case_table_names=1 (the code writes TBL_ROOM_TYPE_LIST and tbl_room_type_list) ---
cat > /etc/mysql/mariadb.conf.d/90-nordavik.cnf <<'EOF'
[mysqld]
lower_case_table_names = 1
bind-address = 127.0.0.1
port = 3306
EOF
lctn() { mysql -uroot -N -e 'SELECT @@lower_case_table_names' 2>/dev/null || true; }
if mysqladmin -uroot ping >/dev/null 2>&1 && [ "$(lctn)" != 1 ]; then
  mysqladmin -uroot shutdown
  sleep 2
fi
if ! mysqladmin -uroot ping >/dev/null 2>&1; then
  mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
  service mariadb start >/dev/null 2>&1 || (setsid mysqld_safe --user=mysql >/dev/null 2>&1 < /dev/null &)
fi
for _ in $(seq 60); do mysqladmin -uroot ping >/dev/null 2>&1 && break; sleep 1; done
[ "$(lctn)" = 1 ] || { echo "services: MariaDB is not up with lower_case_table_names=1" >&2; exit 1; }
mysql -uroot < "$top/002_NordaVik/src/Database/schema.sql"
mysql -uroot < "$here/sample-data.sql"

# --- FTP user, files and certificate ---
ftphome=/srv/nordavik-ftp
id nordavik >/dev/null 2>&1 || useradd -d "$ftphome" -s /bin/bash nordavik
echo nordavik:nordavik | chpasswd
rm -rf "$ftphome/Data"
mkdir -p "$ftphome/Data/Config" "$ftphome/Data/Firmware" "$ftphome/Data/Model/Sample"
printf ':00000001FF\n' > "$ftphome/Data/Firmware/C1F_A_L2_42_1_M.hex"
printf ':00000001FF\n' > "$ftphome/Data/Firmware/C1F_A_L4_42_1_M.hex"
printf 'NordaVik sample model file\n' > "$ftphome/Data/Model/Sample/readme.txt"
cp -r "$top/002_NordaVik/src/Data/Model/." "$ftphome/Data/Model/"
chown -R nordavik:nordavik "$ftphome"
cert=/etc/ssl/nordavik-ftp.pem
if [ ! -f "$cert" ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj /CN=localhost \
    -addext "subjectAltName=DNS:localhost" -keyout "$cert" -out "$cert" 2>/dev/null
  chmod 600 "$cert"
fi
if ! cmp -s <(openssl x509 -in "$cert") /usr/local/share/ca-certificates/nordavik-ftp.crt; then
  openssl x509 -in "$cert" > /usr/local/share/ca-certificates/nordavik-ftp.crt
  update-ca-certificates >/dev/null 2>&1
  cert-sync /etc/ssl/certs/ca-certificates.crt >/dev/null 2>&1
fi

# --- vsftpd: TLS (FluentFTP encrypts the data channel), loopback, one local user ---
cat > /etc/vsftpd-nordavik.conf <<EOF
listen=YES
listen_ipv6=NO
listen_address=127.0.0.1
listen_port=2121
background=NO
anonymous_enable=NO
local_enable=YES
write_enable=YES
local_umask=022
chroot_local_user=YES
allow_writeable_chroot=YES
seccomp_sandbox=NO
secure_chroot_dir=/var/run/vsftpd/empty
pam_service_name=vsftpd
pasv_enable=YES
pasv_address=127.0.0.1
pasv_min_port=40000
pasv_max_port=40100
ssl_enable=YES
rsa_cert_file=$cert
rsa_private_key_file=$cert
force_local_logins_ssl=NO
force_local_data_ssl=NO
require_ssl_reuse=NO
strict_ssl_read_eof=NO
strict_ssl_write_shutdown=NO
EOF
mkdir -p /var/run/vsftpd/empty
# stop NAME PATTERN: ends the process this script started last time (pid file), if it still is that program
stop() { local pid; pid=$(cat "$run/$1.pid" 2>/dev/null || true)
  if [ -n "$pid" ] && grep -qa "$2" "/proc/$pid/cmdline" 2>/dev/null; then kill "$pid"; sleep 1; fi; rm -f "$run/$1.pid"; }
stop vsftpd vsftpd-nordavik
setsid vsftpd /etc/vsftpd-nordavik.conf >"$run/vsftpd.log" 2>&1 < /dev/null &
echo $! > "$run/vsftpd.pid"

# --- NordaVikServer stand-in (login, cloud and back-office APIs) ---
stop server NordaVikServer
dotnet build -nologo -v q "$here/NordaVikServer/NordaVikServer.vbproj" -o "$run/server" >"$run/server-build.log" 2>&1 \
  || { cat "$run/server-build.log" >&2; exit 1; }
setsid mono "$run/server/NordaVikServer.exe" 8090 >"$run/server.log" 2>&1 < /dev/null &
echo $! > "$run/server.pid"

# --- Host-program stand-ins (explorer.exe, netsh): built, with launchers in $run/tools for PATH ---
for t in explorer netsh; do
  dotnet build -nologo -v q "$here/HostTools/$t/$t.vbproj" -o "$run/tools/bin" >"$run/tools-build.log" 2>&1 \
    || { cat "$run/tools-build.log" >&2; exit 1; }
done
printf '#!/bin/sh\nexec mono %s/tools/bin/explorer.exe "$@"\n' "$run" > "$run/tools/explorer.exe"
printf '#!/bin/sh\nexec mono %s/tools/bin/netsh.exe "$@"\n' "$run" > "$run/tools/netsh"
chmod +x "$run/tools/explorer.exe" "$run/tools/netsh"

up() { for _ in $(seq 30); do (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null && return 0; sleep 1; done; echo "services: nothing on port $1" >&2; return 1; }
up 2121
up 8090
echo "services: MariaDB 127.0.0.1:3306, FTPS localhost:2121, NordaVikServer http://127.0.0.1:8090/ are up; host tools in $run/tools"
