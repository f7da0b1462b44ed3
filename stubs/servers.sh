#!/usr/bin/env bash
# Starts the servers the suite's stand-ins need on this machine, in the background, their output
# in /tmp/pcarc-servers.log: the AvailableVersions stand-in on 127.0.0.1:62516 and Debian's
# aiosmtpd on 127.0.0.1:25, which stores each message in the Maildir ${MAILDIR:-/tmp/pcarc-maildir}.
stubs=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
python3 "$stubs/AvailableVersions/server.py" >>/tmp/pcarc-servers.log 2>&1 &
/usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox "${MAILDIR:-/tmp/pcarc-maildir}" >>/tmp/pcarc-servers.log 2>&1 &
sleep 1
