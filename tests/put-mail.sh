#!/bin/bash
# tests/pop3-server.sh のメールボックスに、写真を添付したメールを 1 通届ける。
#   使い方: tests/put-mail.sh 件名 本文 写真ファイル...
set -e
subject=$1 text=$2
shift 2
new=${POP3_DIR:-/tmp/remote-pop3}/Maildir/new
file=$(mktemp "${POP3_DIR:-/tmp/remote-pop3}/Maildir/tmp/$(date +%s).XXXXXX")
{
  printf 'From: genba@example.com\nTo: avt@localhost\nSubject: %s\nDate: %s\nMIME-Version: 1.0\n' "$subject" "$(date -R)"
  printf 'Content-Type: multipart/mixed; boundary=avt-boundary\n\n--avt-boundary\n'
  printf 'Content-Type: text/plain; charset=utf-8\nContent-Transfer-Encoding: 8bit\n\n%s\n' "$text"
  for photo in "$@"; do
    printf -- '--avt-boundary\nContent-Type: application/octet-stream\n'
    printf 'Content-Disposition: attachment; filename="%s"\nContent-Transfer-Encoding: base64\n\n' "$(basename "$photo")"
    base64 "$photo"
  done
  printf -- '--avt-boundary--\n'
} > "$file"
chmod 644 "$file"
mv "$file" "$new/"
