#!/bin/bash
# 启动程序及其所需的替身服务: ./start.sh CALDAVIO  或  ./start.sh POS
# 先用 ./build.sh build 生成。程序从自己的输出目录启动(clsTConfig 按当前目录找 <exe>.config)。
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
# ODBC 数据源 wtsb(unixODBC + FreeTDS,指向 SQL Server 替身)
export ODBCSYSINI="$PWD/stubs/odbc" ODBCINI="$PWD/stubs/odbc/odbc.ini"
case "${1:-}" in
    CALDAVIO) dir=CALDAVIO/src/bin/Debug ;;
    POS) dir=POS/src/bin/Debug ;;
    *) echo "usage: $0 CALDAVIO|POS" >&2; exit 2 ;;
esac
mkdir -p .run
. stubs/services.sh
trap services_stop EXIT
services_start "$PWD/.run/services"
# 宿主的区域与代码页(zh-CN,936):小票、钱箱指令按 GBK 写出,金额显示 ¥
host_locale "$PWD/.run/locale"
# 小票打印机与钱箱(LPT1)写入的文件;浏览器替身记下的网址
export LPT1_FILE="${LPT1_FILE:-$PWD/.run/LPT1.txt}"
export BROWSER_LOG="${BROWSER_LOG:-$PWD/.run/browser.log}"
export PATH="$PWD/stubs/browser:$PATH"
# 窗体字体宋体、隶书由 AR PL UMing 代替(fonts-arphic-uming)
export FONTCONFIG_FILE="$PWD/stubs/fonts/fonts.conf"
cd "$dir"
mono "$1.exe"
# POS 的参数配置选"重启"时由新的 POS 进程接着运行(同一输出目录):等它也结束,再停替身服务;别的检出、别的用户的程序不等
ours() {
    for p in $(pgrep -f "mono.* $1\.exe\$"); do
        [ "$(readlink "/proc/$p/cwd" 2>/dev/null)" = "$(pwd -P)" ] && return 0
    done
    return 1
}
while ours "$1"; do sleep 1; done
