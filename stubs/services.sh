# 替身服务的启动与停止,由 build.sh(测试)和 start.sh(运行程序)调用:
#   SQL Server 替身:远程服务器 127.0.0.1:14330,本地服务器 127.0.0.1:14331(每次运行各用一个新库)
#   FTP:127.0.0.1:2121,各程序 InitSrv 所指目录下放 ydsale.rar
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
    wait_port 14330 && wait_port 14331 && wait_port 2121
}

services_stop() {
    [ ${#SERVICE_PIDS[@]} -gt 0 ] && kill "${SERVICE_PIDS[@]}" 2>/dev/null
    SERVICE_PIDS=()
}
