#!/usr/bin/env bash
# Starts the back end in the foreground: the SQL Server stand-in (stubs/SqlServer) on PORT+2 with
# DATA_DIR, the web services (and, under /services, the stand-ins of the product's other web
# services, stubs/Services) under Debian's fastcgi-mono-server4 on PORT+1, and Debian's nginx on
# 127.0.0.1:PORT in front of them. Ctrl-C (or TERM) stops all three.
# Usage: start/start.sh [PORT] [DATA_DIR]    (defaults: 8080 and start/data)
# START_APPLICATIONS, if set, adds "/vpath:folder" applications to the same server (the tests' probe pages).
set -eu
here=$(cd "$(dirname "$0")" && pwd)
root=$(dirname "$here")
app=$root/SystemWebUIWebControls
services=$root/stubs/Services
port=${1:-8080}
data=$(realpath -m "${2:-$here/data}")
fastcgi=$((port + 1))
sqlport=$((port + 2))
export MONO_IOMAP=all

if [ ! -f "$app/bin/SystemWebUIWebControls.dll" ] || [ ! -f "$services/bin/Services.dll" ] || [ ! -f "$root/stubs/SqlServer/bin/Debug/net48/SqlServer.exe" ]; then
    dotnet build "$root/Backend.sln" -v q -nologo -clp:ErrorsOnly
fi

run=$(mktemp -d)
mkdir -p "$data/recordings"
sqlserver="<add key=\"SqlServer\" value=\"Data Source=127.0.0.1,$sqlport;Initial Catalog=highriseSales;User ID=sa;Password=standin\" />"
echo "<appSettings>$sqlserver</appSettings>" > "$services/start.config"
{
    echo "<appSettings>$sqlserver<add key=\"AudiofilePath\" value=\"$data/recordings/\" />"
    for service in AdminConfigService UserRightService ErrorLogService BudgetServices DocumentManagementService GetFaith; do
        echo "<add key=\"$service\" value=\"http://127.0.0.1:$port/services/$service.asmx\" />"
    done
    echo "</appSettings>"
} > "$app/start.config"
sed -e "s|@RUN@|$run|g" -e "s|@PORT@|$port|g" -e "s|@FASTCGI@|$fastcgi|g" -e "s|@APP@|$app|g" "$here/nginx.conf" > "$run/nginx.conf"

trap 'kill $(jobs -p) 2>/dev/null; wait; rm -rf "$run"' EXIT
trap 'exit 0' INT TERM
mono "$root/stubs/SqlServer/bin/Debug/net48/SqlServer.exe" "$sqlport" "$data" &
fastcgi-mono-server4 /applications=/:"$app",/services:"$services"${START_APPLICATIONS:+,$START_APPLICATIONS} /socket=tcp:127.0.0.1:"$fastcgi" &
nginx -p "$run" -c "$run/nginx.conf" &
echo "Serving http://127.0.0.1:$port/CommonService.asmx, data in $data"
wait -n
