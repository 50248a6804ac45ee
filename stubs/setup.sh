#!/bin/bash
# Sets up this machine's stand-ins for WorkPlan's servers (run as root; safe to run again):
# host names → 127.0.0.1, MariaDB (for MySQL) with the schema, PHP's built-in web server on
# 127.0.0.1:80 (and through TLS on 443) with stubs/server/get_file.php, its folder $WPUSER_HOME
# (for /home/wpuser) with the SQL texts and the built programs (run after the build),
# sshd on 127.0.0.1:22 with user wpuser, and the ODBC driver entry the backup run names.
set -e
ROOT=$(cd "$(dirname "$0")/.." && pwd)
export WPUSER_HOME=${WPUSER_HOME:-/var/tmp/wpuser-home}
listening() { (exec 3<>/dev/tcp/127.0.0.1/$1) 2>/dev/null; }

grep -q workplan-host /etc/hosts || echo "127.0.0.1 www.workplan-host.example www.workplan.example \
www.workplan-info.example ssh.workplan-host.example mysql.workplan-host.example sftp.workplan.example \
db.workplan.example" >> /etc/hosts

# the ja_JP.UTF-8 locale the program runs with (README): without it Mono's Encoding.Default is ASCII
locale -a | grep -qi '^ja_JP.utf8$' || { sed -i 's/^# *ja_JP.UTF-8 UTF-8/ja_JP.UTF-8 UTF-8/' /etc/locale.gen; locale-gen >/dev/null; }

mysqladmin ping >/dev/null 2>&1 || service mariadb start >/dev/null
mysql --default-character-set=utf8mb4 < "$ROOT/002_WorkPlanDB/db/schema.sql"

mkdir -p "$WPUSER_HOME"/www/workplan/{bin,template,DownLoader} "$WPUSER_HOME/private/sql"
cp "$ROOT"/002_WorkPlanDB/sql/*.sql "$WPUSER_HOME/private/sql/"
# the server's program folders: the built WorkPlanDB (with version.txt), the updater and the template
WWW=$WPUSER_HOME/www/workplan
cp -r "$ROOT"/002_WorkPlanDB/src/bin/Debug/net48/. "$WWW/bin/"
cp -r "$ROOT"/003_WorkPlanDownLoader/src/bin/Debug/net48/. "$WWW/DownLoader/"
cp "$ROOT"/002_WorkPlanDB/template/excel_template.xlsx "$WWW/template/"
[ -f "$WWW/bin/version.txt" ] || printf '1.0\t1\n' > "$WWW/bin/version.txt"
[ -f "$WPUSER_HOME/www/workplan/info.html" ] || echo '<html><body>お知らせ</body></html>' > "$WPUSER_HOME/www/workplan/info.html"
listening 80 || (setsid php -S 127.0.0.1:80 -t "$WPUSER_HOME/www" "$ROOT/stubs/server/get_file.php" \
    >/var/tmp/php-server.log 2>&1 < /dev/null &)
# the code reaches get_file.php and the program folders over https: socat holds TLS on 127.0.0.1:443 for
# the PHP server, with a certificate made here once and trusted through the system store (Mono reads it)
KEY=/etc/ssl/private/workplan-standin.key CRT=/usr/local/share/ca-certificates/workplan-standin.crt
[ -f "$KEY" ] || { openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj /CN=workplan-standin -keyout "$KEY" \
    -out "$CRT" -addext "subjectAltName=DNS:www.workplan-host.example,DNS:www.workplan.example" 2>/dev/null
    update-ca-certificates >/dev/null 2>&1; }
listening 443 || (setsid socat openssl-listen:443,bind=127.0.0.1,reuseaddr,fork,cert="$CRT",key="$KEY",verify=0 \
    tcp:127.0.0.1:80 >/var/tmp/socat.log 2>&1 < /dev/null &)

id wpuser >/dev/null 2>&1 || useradd -m wpuser
echo 'wpuser:<SSH_PASSWORD>' | chpasswd
ssh-keygen -A >/dev/null
mkdir -p /run/sshd
listening 22 || /usr/sbin/sshd -o ListenAddress=127.0.0.1 -o PasswordAuthentication=yes

grep -q 'MySQL ODBC 8.0 ANSI Driver' /etc/odbcinst.ini 2>/dev/null || printf '[MySQL ODBC 8.0 ANSI Driver]\nDriver=%s\n' \
    "$(dpkg -L odbc-mariadb | grep 'libmaodbc.so$')" >> /etc/odbcinst.ini
for i in 1 2 3 4 5 6 7 8 9 10; do listening 80 && listening 443 && break; sleep 0.5; done
