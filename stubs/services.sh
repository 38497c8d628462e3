# 替身服务的启动与停止,由 build.sh(测试)和 start.sh(运行程序)调用:
#   SQL Server 替身:远程服务器 127.0.0.1:14330,本地服务器 127.0.0.1:14331(每次运行各用一个新库)
#   FTP:127.0.0.1:2121,各程序 InitSrv 所指目录下放 ydsale.rar
#   SOAP 服务 S_SESS、S_YD、S_DB、S_LOG(stubs/WebServices):Debian 的 xsp4 在 127.0.0.1:8090,站点复制到 工作目录/web,日志 web/s_log.txt
#   SMTP:127.0.0.1:2525(python3-aiosmtpd),信存于 工作目录/mail
# 用法: . stubs/services.sh; services_start 工作目录; ...; services_stop
# 库文件留在工作目录里,下次启动接着用;删去工作目录即得新库。
SERVICE_PIDS=()

wait_port() {
    for _ in $(seq 1 100); do
        (echo > /dev/tcp/127.0.0.1/$1) 2>/dev/null && return 0
        sleep 0.2
    done
    echo "service on port $1 did not start" >&2
    return 1
}

services_start() {
    local dir=$1
    mkdir -p "$dir/ftp"
    /usr/bin/python3 stubs/ydsale/make_ydsale.py "$dir/ftp" || return 1
    dotnet stubs/SqlServer/bin/Debug/SqlServer.dll 14330 "$dir/remote.db" db/schema.sql > "$dir/sql-remote.log" 2>&1 &
    SERVICE_PIDS+=($!)
    dotnet stubs/SqlServer/bin/Debug/SqlServer.dll 14331 "$dir/local.db" db/schema.sql > "$dir/sql-local.log" 2>&1 &
    SERVICE_PIDS+=($!)
    /usr/bin/python3 stubs/ftp/ftpserver.py 2121 "$dir/ftp" > "$dir/ftp.log" 2>&1 &
    SERVICE_PIDS+=($!)
    # SMTP:Debian 的 python3-aiosmtpd 听 127.0.0.1:2525,收到的信存为 Maildir($dir/mail/new)
    mkdir -p "$dir/mail/tmp" "$dir/mail/new" "$dir/mail/cur"
    /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox "$dir/mail" > "$dir/smtp.log" 2>&1 &
    SERVICE_PIDS+=($!)
    wait_port 2525 || return 1
    # SOAP 服务:stubs/WebServices 的 .asmx、web.config 与生成的 bin 复制到 $dir/web,由 xsp4(stubs/xsp4 使之能在 Mono 6.8 上启动)运行
    mkdir -p "$dir/web" && cp -r stubs/WebServices/*.asmx stubs/WebServices/web.config stubs/WebServices/bin "$dir/web/"
    MONO_IOMAP=all MONO_PATH="$PWD/stubs/xsp4/bin" mono stubs/xsp4/bin/xsp4.exe --root "$dir/web" --applications "/:$dir/web" --address 127.0.0.1 --port 8090 --nonstop > "$dir/web.log" 2>&1 &
    SERVICE_PIDS+=($!)
    wait_port 8090 || return 1
    wait_port 14330 && wait_port 14331 && wait_port 2121
}

services_stop() {
    # 等它们结束,端口空出来,下次启动才不冲突
    if [ ${#SERVICE_PIDS[@]} -gt 0 ]; then
        kill "${SERVICE_PIDS[@]}" 2>/dev/null || true
        wait "${SERVICE_PIDS[@]}" 2>/dev/null || true
    fi
    SERVICE_PIDS=()
}

# 程序在宿主(中文 Windows)上的区域:zh-CN,ANSI 代码页 936。由 Debian 的 locales 数据生成 zh_CN.GBK 到目录 $1
# (首次),导出 LOCPATH、LC_ALL:Mono 的 Encoding.Default 即为 gb2312(936),当前区域为 zh-CN。替身服务不用它。
host_locale() {
    [ -d "$1/zh_CN.GBK" ] || { mkdir -p "$1" && localedef -i zh_CN -f GBK "$1/zh_CN.GBK"; } || return 1
    # (bash 自己不按 LOCPATH 找区域,会警告;它导出给程序即可)
    export LOCPATH="$1" LC_ALL=zh_CN.GBK 2>/dev/null
}
