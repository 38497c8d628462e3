#!/usr/bin/python3
# 替身:程序下载 ydsale.rar 用的 FTP 服务器(Debian 的 python3-pyftpdlib),只监听 127.0.0.1。
# 用法: ftpserver.py PORT ROOT
# 三个程序在 InitSrv 里各用自己的账号;同一用户名可有多个口令。
import sys
from pyftpdlib.authorizers import DummyAuthorizer, AuthenticationFailed
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer

ACCOUNTS = {"ixderen": ["<FTP_PASSWORD>"], "ftpuser": ["<PASSWORD>", "<ftp-password>"]}


class Authorizer(DummyAuthorizer):
    def validate_authentication(self, username, password, handler):
        if password not in ACCOUNTS.get(username, []):
            raise AuthenticationFailed("Authentication failed.")


port, root = int(sys.argv[1]), sys.argv[2]
authorizer = Authorizer()
for user in ACCOUNTS:
    authorizer.add_user(user, "", root, perm="elr")
FTPHandler.authorizer = authorizer
FTPServer(("127.0.0.1", port), FTPHandler).serve_forever()
