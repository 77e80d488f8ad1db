#!/usr/bin/env bash
# Starts what obriVel talks to on this machine: PostgreSQL (Debian's cluster 15/main) with the role
# and database "obrivel" (password "obrivel") and obriVel's schema, and the SQL Server stand-in on
# 127.0.0.1,14330, the SMS web service stand-in on http://localhost:8731/Service.asmx (account
# "kunde", password "geheim", 100 SMS; accepted messages in /tmp/obrivel-sms.txt), and Debian's
# aiosmtpd as SMTP server on 127.0.0.1:2525 (received mails in the maildir /tmp/obrivel-mail/new).
# Run after the build (bash test.sh or dotnet build ALVEDOR.slnx); as root.
set -u
cd "$(dirname "$0")/.."
pg_ctlcluster 15 main start 2>/dev/null || pg_ctlcluster 15 main status > /dev/null || exit 1
runuser -u postgres -- psql -qtAc "SELECT 1 FROM pg_roles WHERE rolname = 'obrivel'" | grep -q 1 ||
    runuser -u postgres -- psql -qc "CREATE ROLE obrivel LOGIN PASSWORD 'obrivel'" -c "CREATE DATABASE obrivel OWNER obrivel"
PGPASSWORD=obrivel PGOPTIONS="-c client_min_messages=warning" psql -q -h 127.0.0.1 -U obrivel -d obrivel -f obriVel/src/schema.sql || exit 1
start() { # $1 = port, $2 = log name, $3… = the command
    (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null && return 0
    nohup "${@:3}" > "/tmp/$2.log" 2>&1 &
    for _ in $(seq 50); do (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null && return 0; sleep 0.2; done
    echo "$2 did not start, see /tmp/$2.log"; return 1
}
start 14330 SqlServerStandIn mono stubs/SqlServer/bin/Debug/net48/SqlServerStandIn.exe 14330 || exit 1
start 8731 SmsServiceStandIn mono stubs/SmsService/bin/Debug/net48/SmsServiceStandIn.exe 8731 kunde geheim 100 /tmp/obrivel-sms.txt || exit 1
start 2525 aiosmtpd /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox /tmp/obrivel-mail
