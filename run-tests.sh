#!/usr/bin/env bash
# Builds every project, starts what the tests need (start-services.sh) and runs both test
# programs under Mono, the forms under Xvfb. Exits non-zero when a build or a test fails.
set -eu
cd "$(dirname "$0")"
dotnet build ContactsAndHelpDesk.slnx
bash start-services.sh
export PROJECT_DIR=$PWD MONO_IOMAP=all MONO_EVENTLOG_TYPE=local:$PWD/run/eventlog
export MONO_MESSAGING_PROVIDER=Mono.Messaging.RabbitMQ.RabbitMQMessagingProvider,Mono.Messaging.RabbitMQ
status=0
(cd tests/CsTests/bin/Debug && xvfb-run -a mono CsTests.exe) || status=1
(cd tests/VbTests/bin/Debug && xvfb-run -a mono VbTests.exe) || status=1
exit $status
