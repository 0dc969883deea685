#!/usr/bin/python3
"""The game's FTP server for local runs: pyftpdlib serving one folder to one user.
Usage: ftpserver.py ROOT USER PASSWORD [PORT]
SIZE is answered in ASCII mode too, as the game's server does: Mono's FtpWebRequest asks for a
size without switching to binary first."""
import sys
from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer


class Handler(FTPHandler):
    def ftp_SIZE(self, path):
        mode, self._current_type = self._current_type, "i"
        try:
            return super().ftp_SIZE(path)
        finally:
            self._current_type = mode


root, user, password = sys.argv[1:4]
port = int(sys.argv[4]) if len(sys.argv) > 4 else 21
authorizer = DummyAuthorizer()
authorizer.add_user(user, password, root, perm="elradfmwMT")
Handler.authorizer = authorizer
FTPServer(("127.0.0.1", port), Handler).serve_forever()
