#!/bin/bash
# 生成全部项目并运行测试: ./build.sh        只生成: ./build.sh build
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
# ODBC 数据源 wtsb(unixODBC + FreeTDS,指向 SQL Server 替身)
export ODBCSYSINI="$PWD/stubs/odbc" ODBCINI="$PWD/stubs/odbc/odbc.ini"

# 全部项目
PROJECTS=(
    stubs/SqlServer/SqlServer.vbproj
    libSpxx/src/libSpxx.vbproj
    libCity/src/libCity.vbproj
    libReg/src/libReg.vbproj
    libLog/src/libLog.vbproj
    libTmxx/src/libTmxx.vbproj
    DCLASS001/src/DCLASS001.vbproj
    ralreMex/src/ralreMex.vbproj
    POS/src/POS.vbproj
    CALDAVIO/src/CALDAVIO.vbproj
    stubs/xsp4/Xsp4Tls.vbproj
    stubs/WebServices/WebServices.vbproj
    examples/DCLASS001Web/DCLASS001Web.vbproj
    examples/PCLASSB001Demo/PCLASSB001Demo.vbproj
    examples/PCLASSC001Demo/PCLASSC001Demo.vbproj
    tests/Tests.vbproj
)
for p in "${PROJECTS[@]}"; do dotnet build "$p" -nologo -v:q -clp:ErrorsOnly; done
# 本机替身库(DES64.dll、kernel32、advapi32)放到测试与程序的输出目录
for d in tests/bin CALDAVIO/src/bin/Debug POS/src/bin/Debug; do make -s -C stubs/native OUT="$PWD/$d"; done
[ "${1:-}" = build ] && exit 0

XUNIT="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
. stubs/services.sh
trap services_stop EXIT
rm -rf tests/bin/services
services_start "$PWD/tests/bin/services"
# 测试在宿主的区域与代码页(zh-CN,936)下运行,同 start.sh
host_locale "$PWD/.run/locale"
cd tests/bin
set +e
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$XUNIT" Tests.dll -noshadow -parallel none | tee ../../.test.log
rc=${PIPESTATUS[0]}
set -e
cd ../..
# 按 "N passed, N failed" 的形式汇总
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' .test.log | tail -1 |
    while read t e f s; do echo "$((t - e - f - s)) passed, $((e + f)) failed, $s skipped"; done
exit $rc
