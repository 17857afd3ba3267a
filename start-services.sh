#!/usr/bin/env bash
# Starts what the parts need on this machine, each only if it is not running yet: MariaDB with
# the schemas, the two SQL Server stand-ins (localhost and legacydb.example), RabbitMQ for the
# help desk queue, and the web host on http://localhost:8080/ (ContactManager's pages and the
# RequestService stand-in).
set -eu
cd "$(dirname "$0")"
mkdir -p run

export MONO_IOMAP=all MONO_MESSAGING_PROVIDER=Mono.Messaging.RabbitMQ.RabbitMQMessagingProvider,Mono.Messaging.RabbitMQ
[ -f stubs/SqlServer/bin/Debug/SqlServerStandIn.dll ] || dotnet build -v q ContactsAndHelpDesk.slnx
if ! mariadb -e 'SELECT 1' >/dev/null 2>&1; then
  service mariadb start >/dev/null
fi
mariadb < 004_ContactManager/src/Database/contactmanager.sql
for db in HelpDeskRequests legacy_HelpDeskRequests; do
  mariadb -e "CREATE DATABASE IF NOT EXISTS $db"
  mariadb "$db" < 006_SolriLio/src/Database/HelpDeskRequests.sql
done
# The parts log in as sa with an empty password.
mariadb -e "CREATE USER IF NOT EXISTS 'sa'@'localhost' IDENTIFIED BY '';
  GRANT ALL ON contactmanager.* TO 'sa'@'localhost';
  GRANT ALL ON HelpDeskRequests.* TO 'sa'@'localhost';
  GRANT ALL ON legacy_HelpDeskRequests.* TO 'sa'@'localhost';"

# The legacy database host is a second loopback address with its own stand-in.
grep -q 'legacydb.example' /etc/hosts || echo '127.0.0.2 legacydb.example' >> /etc/hosts

start() { # name, then the command; the pid goes to run/NAME.pid
  local name=$1; shift
  if [ -f "run/$name.pid" ] && kill -0 "$(cat "run/$name.pid")" 2>/dev/null; then return; fi
  nohup "$@" > "run/$name.log" 2>&1 &
  echo $! > "run/$name.pid"
}
start sqlserver dotnet stubs/SqlServer/bin/Debug/SqlServerStandIn.dll 127.0.0.1
start sqlserver-legacy dotnet stubs/SqlServer/bin/Debug/SqlServerStandIn.dll 127.0.0.2 legacy_
for address in 127.0.0.1 127.0.0.2; do
  for i in $(seq 50); do (echo > /dev/tcp/$address/1433) 2>/dev/null && break; sleep 0.2; done
done

rabbitmqctl status >/dev/null 2>&1 || service rabbitmq-server start >/dev/null
rabbitmqctl await_startup >/dev/null

start fastcgi fastcgi-mono-server4 /socket=tcp:127.0.0.1:9000 \
  /applications=/:$PWD/004_ContactManager/src,/HelpDeskRequestProcessor:$PWD/stubs/RequestService
mkdir -p run/nginx/temp
[ -f run/nginx/nginx.pid ] && kill -0 "$(cat run/nginx/nginx.pid)" 2>/dev/null || nginx -c "$PWD/webhost/nginx.conf" -p "$PWD/run/nginx/"
for i in $(seq 100); do curl -sf -o /dev/null http://localhost:8080/images/contacts.png && break; sleep 0.3; done
