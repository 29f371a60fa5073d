#!/bin/bash
# Stops what start/start.sh started: the processes whose ids it kept in /tmp/zenmevo/*.pid (nginx,
# mono-fastcgi-server4, the stand-ins), and PostgreSQL.
for file in /tmp/zenmevo/*.pid; do
    pid=$(cat $file 2>/dev/null) || continue
    kill $pid 2>/dev/null
    for i in $(seq 50); do kill -0 $pid 2>/dev/null || break; sleep 0.2; done
    rm -f $file
done
if pg_lsclusters -h 2>/dev/null | grep -q '^15 *main .* online'; then pg_ctlcluster 15 main stop; fi
exit 0
