#!/bin/bash
# Runs the example site of DCLASS001 on xsp4 (Debian's mono-xsp4, made to start on Mono 6.8 by stubs/xsp4),
# on 127.0.0.1, port $1 (8091 if none): http://127.0.0.1:8091/Default.aspx
# It needs ./build.sh build (which fills bin/ with the pages' classes, DCLASS001.dll and what it needs; built here if
# missing) and the services of stubs/services.sh: S_SESS, S_YD, S_DB, S_LOG on 127.0.0.1:8090 and the SQL Server stand-in.
set -euo pipefail
cd "$(dirname "$0")"
repo=$(cd ../.. && pwd)
[ -f bin/DCLASS001Web.dll ] || dotnet build DCLASS001Web.vbproj -nologo -v:q -clp:ErrorsOnly
[ -f "$repo/stubs/xsp4/bin/xsp4.exe" ] || dotnet build "$repo/stubs/xsp4/Xsp4Tls.vbproj" -nologo -v:q -clp:ErrorsOnly
# 同 start.sh:MONO_IOMAP(clsTUpFile 的 \upfiles\ 路径)、ODBC 数据源 wtsb、宿主的区域与代码页
export MONO_IOMAP=all ODBCSYSINI="$repo/stubs/odbc" ODBCINI="$repo/stubs/odbc/odbc.ini"
. "$repo/stubs/services.sh"
host_locale "$repo/.run/locale"
MONO_PATH="$repo/stubs/xsp4/bin" exec mono "$repo/stubs/xsp4/bin/xsp4.exe" --root . --address 127.0.0.1 --port "${1:-8091}" --nonstop
