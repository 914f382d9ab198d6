#!/bin/sh
# Starts the project's vsftpd (vsftpd.conf beside this script) on 127.0.0.1:2121 in the
# background, with an empty world-writable folder /tmp/syvivex-ftp; its pid goes to
# /tmp/syvivex-ftp.pid and its protocol log to /tmp/syvivex-ftp.log. Started by root, it runs
# as nobody, so it can write nowhere else. A server started earlier by this script is stopped.
cd "$(dirname "$0")"
if [ -f /tmp/syvivex-ftp.pid ]; then kill "$(cat /tmp/syvivex-ftp.pid)" 2>/dev/null; sleep 0.5; fi
rm -rf /tmp/syvivex-ftp /tmp/syvivex-ftp.log /tmp/syvivex-ftp.conf
mkdir -p /tmp/syvivex-ftp && chmod 777 /tmp/syvivex-ftp
# vsftpd reads only a config file owned by the user it runs as.
cp vsftpd.conf /tmp/syvivex-ftp.conf
UTILISATEUR=""
if [ "$(id -u)" = 0 ]; then
	chown nobody /tmp/syvivex-ftp.conf
	UTILISATEUR="setpriv --reuid=nobody --regid=nogroup --clear-groups"
fi
$UTILISATEUR /usr/sbin/vsftpd /tmp/syvivex-ftp.conf </dev/null >/tmp/syvivex-ftp.out 2>&1 &
echo $! >/tmp/syvivex-ftp.pid
sleep 0.5
kill -0 "$(cat /tmp/syvivex-ftp.pid)" 2>/dev/null || { echo "vsftpd did not start"; exit 1; }
