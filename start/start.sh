#!/bin/bash
# Starts ZenmeVo here (as root; running it again restarts it): builds the site and the stand-ins, loads
# PostgreSQL (db/load.sh), starts the SQL Server stand-in, mono-fastcgi-server4 and nginx, and prints
# the address. Logs, process ids, mail pickup folder: /tmp/zenmevo. Stop: start/stop.sh.
set -e
shopt -s nullglob
root=$(cd "$(dirname "$0")/.." && pwd)
log=/tmp/zenmevo
"$root/start/stop.sh"
mkdir -p "$log/mail" "$root/src/ErrorLog"
cd "$root"

dotnet build src -nologo -v q > $log/build.log || { cat $log/build.log; exit 1; }
for project in stubs/*/*.vbproj; do
    dotnet build "$project" -c Release -nologo -v q >> $log/build.log || echo "$project: build failed (see $log/build.log)"
done
bash db/load.sh

sqlserver=stubs/SqlServer/bin/Release/net10.0/SqlServer.dll
if [ -f $sqlserver ]; then
    setsid dotnet $sqlserver > $log/sqlserver.log 2>&1 < /dev/null & echo $! > $log/sqlserver.pid
else
    echo "$sqlserver not there: SQL Server stand-in not started"
fi
for run in stubs/*/run.sh; do bash "$run"; done   # other stand-ins that start themselves (MAS500)

# HKLM\Software\JE_Web in Mono's registry files: the PMIWS user and password the site sends.
mkdir -p /etc/mono/registry/LocalMachine/software/je_web
cat > /etc/mono/registry/LocalMachine/software/je_web/values.xml <<'XML'
<values>
<value name="PMIWebServiceUN"
type="string">ZenmeVoWeb</value>
<value name="PMIWebServicePW"
type="string">pmiws-local</value>
</values>
XML

applications=/:$root/src/,/PMIWS:$root/stubs/PMIWS/,/UPS:$root/stubs/UPS/
cd src   # the key file paths in Web.config are relative to it
PATH=$root/stubs:$PATH MONO_IOMAP=all setsid fastcgi-mono-server4 /applications=$applications \
    /socket=tcp:127.0.0.1:9000 > $log/fastcgi.log 2>&1 < /dev/null & echo $! > $log/fastcgi.pid
cd "$root"

sed -e "s|@SRC@|$root/src|g" -e "s|@LOG@|$log|g" start/nginx.conf > $log/nginx.conf
nginx -c $log/nginx.conf

for i in $(seq 120); do   # until the site itself answers (502: FastCGI server not listening yet)
    case $(curl -s -o /dev/null -w '%{http_code}' http://127.0.0.1:8080/) in 000|502|504) sleep 1 ;; *) break ;; esac
done
echo "http://127.0.0.1:8080/"
