#!/usr/bin/env python3
# Stands in for the FTP server of MailBooks and Chat: pyftpdlib on 127.0.0.1:21, plain FTP and explicit TLS
# (AUTH TLS), one account per login the programs use, each in its own folder under the root given.
# Started by stubs/start-ftp.sh: ftp-server.py ROOT CERTFILE KEYFILE
import logging
import os
import sys
import time

from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.filesystems import AbstractedFS
from pyftpdlib.handlers import TLS_FTPHandler
from pyftpdlib.servers import FTPServer

# login: (password, folder); MB_Delete deletes the books that MB_Books uploads, so it shares that folder.
ACCOUNTS = {
    "MB_Settings": ("freepass_pw", "MB_Settings"),
    "MB_Sys": ("freepass_pw", "MB_Sys"),
    "MB_Updates": ("freepass_pw", "MB_Updates"),
    "MB_Books": ("freepass_pw", "MB_Books"),
    "MB_Delete": ("delete_pw", "MB_Books"),
    "MB_Messages": ("messages_pw", "MB_Messages"),
    "MB_Chat": ("freepass_pw", "MB_Chat"),
    "MB_ChatUsers": ("freepass_pw", "MB_ChatUsers"),
}


class ClockFS(AbstractedFS):
    """MB_Settings' /log/ holds one file named by the server's date and time (yyyyMMdd_HHmmss), which the programs
    read as the server's clock (GetDateAndTime): it is renamed to the current time before each listing."""

    def listdir(self, path):
        if os.path.realpath(path) == CLOCK:
            for name in os.listdir(path):
                try:
                    os.rename(os.path.join(path, name), os.path.join(path, time.strftime("%Y%m%d_%H%M%S")))
                except OSError:
                    pass
        return super().listdir(path)


CLOCK = None


def main():
    global CLOCK
    root, certfile, keyfile = sys.argv[1:4]
    CLOCK = os.path.realpath(os.path.join(root, "MB_Settings", "log"))
    logging.basicConfig(level=logging.INFO, format="%(asctime)s %(message)s")
    authorizer = DummyAuthorizer()
    for user, (password, folder) in ACCOUNTS.items():
        home = os.path.join(root, folder)
        os.makedirs(home, exist_ok=True)
        authorizer.add_user(user, password, home, perm="elradfmwMT")
    handler = TLS_FTPHandler
    handler.authorizer = authorizer
    handler.abstracted_fs = ClockFS
    handler.certfile = certfile
    handler.keyfile = keyfile
    handler.passive_ports = range(50000, 50100)
    FTPServer(("127.0.0.1", 21), handler).serve_forever()


if __name__ == "__main__":
    main()
