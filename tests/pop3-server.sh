#!/bin/bash
# テストと試用のための POP3 サーバー (Debian の dovecot-pop3d) を 127.0.0.1 で起動する。
#   平文・STLS: ポート 11110、SSL: ポート 11995、ユーザー avt、パスワード avtpass
#   メールは $POP3_DIR/Maildir/new にファイルを置くと届く (既定は /tmp/remote-pop3)
# localhost の証明書は、ここで作る CA で署名し、その CA を Debian と Mono の証明書ストアに入れる。
set -e
DIR=${POP3_DIR:-/tmp/remote-pop3}
mkdir -p "$DIR/Maildir/new" "$DIR/Maildir/cur" "$DIR/Maildir/tmp"
cd "$DIR"
if [ ! -f server.crt ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=RemoTe test CA" -keyout ca.key -out ca.crt 2>/dev/null
  openssl req -newkey rsa:2048 -nodes -subj "/CN=localhost" -keyout server.key -out server.csr 2>/dev/null
  echo "subjectAltName=DNS:localhost" > san.ext
  openssl x509 -req -in server.csr -CA ca.crt -CAkey ca.key -CAcreateserial -days 3650 -extfile san.ext -out server.crt 2>/dev/null
fi
cp ca.crt /usr/local/share/ca-certificates/remote-test-ca.crt
update-ca-certificates >/dev/null 2>&1
cert-sync --quiet /etc/ssl/certs/ca-certificates.crt
echo "avt:{PLAIN}avtpass" > passwd
chown -R mail:mail Maildir
cat > dovecot.conf <<EOF
base_dir = $DIR/run
state_dir = $DIR/state
log_path = $DIR/dovecot.log
protocols = pop3
listen = 127.0.0.1
disable_plaintext_auth = no
ssl = yes
ssl_cert = <$DIR/server.crt
ssl_key = <$DIR/server.key
first_valid_uid = 8
mail_location = maildir:$DIR/Maildir
passdb {
  driver = passwd-file
  args = $DIR/passwd
}
userdb {
  driver = static
  args = uid=mail gid=mail home=$DIR/Maildir
}
service pop3-login {
  inet_listener pop3 {
    port = 11110
  }
  inet_listener pop3s {
    port = 11995
    ssl = yes
  }
}
EOF
dovecot -c dovecot.conf stop 2>/dev/null || true
sleep 1
dovecot -c dovecot.conf
echo "POP3: localhost:11110 (平文・STLS), localhost:11995 (SSL), avt / avtpass, $DIR/Maildir/new"
