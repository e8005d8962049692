#!/bin/sh
# Brings the Debian packages the program needs (shared/DESIGN.md): Mono, Xvfb, the web host, the mail server, CUPS.
set -e
SUDO=; [ "$(id -u)" = 0 ] || SUDO=sudo
$SUDO apt-get update
DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y mono-complete xvfb xauth mono-fastcgi-server4 nginx-light \
  python3-aiosmtpd cups printer-driver-cups-pdf xdg-utils
