#!/usr/bin/env bash
# Starts Customer Orders for the e-mail given (default: the seed's alice@example.com) against the
# order-service stand-in, which runs in the background until the program closes.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build BelneZo.sln -nologo -v q
mono stubs/LiveService/bin/Debug/net48/LiveService.exe &
service=$!
trap 'kill $service' EXIT
for _ in $(seq 30); do curl -s -o /dev/null http://localhost:8731/Service1.asmx && break; sleep 1; done
mono BelneZo/bin/Debug/net48/BelneZo.exe "${1:-alice@example.com}"
