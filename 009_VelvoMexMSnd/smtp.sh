#!/bin/sh
# Local SMTP server for VelvoMexMSnd (Debian's python3-aiosmtpd) on 127.0.0.1.
# smtp.sh [port] [maildir]: port defaults to 2525 (App.config mailSettings); mail is printed,
# or stored in the Maildir [maildir] when given.
PORT=${1:-2525}
if [ -n "$2" ]; then
  exec /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:"$PORT" -c aiosmtpd.handlers.Mailbox "$2"
fi
exec /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:"$PORT" -c aiosmtpd.handlers.Debugging stdout
