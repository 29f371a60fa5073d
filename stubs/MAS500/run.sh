#!/bin/bash
# Starts the MAS500 stand-in (built into bin/ by start/start.sh) in the background and waits until it answers.
log=/tmp/zenmevo
mkdir -p $log
setsid mono "$(dirname "$0")/bin/MAS500.exe" > $log/mas500.log 2>&1 < /dev/null & echo $! > $log/mas500.pid
for i in $(seq 60); do
    [ "$(curl -s -o /dev/null -w '%{http_code}' http://127.0.0.1:8084/MAS500Service)" != 000 ] && break
    sleep 0.5
done
