# ftpd: stand-in for the web diary's FTP server, where the program uploads the files of a diary
# entry with the FTP account and address the web service's Login gives. The server is Debian's
# pyftpdlib; the accounts are the ftpname/ftpword columns of the web service's users.txt, each
# with its own folder <data>/ftp/<ftpname>.
# Usage: python3 ftpd.py DATA_FOLDER [ADDRESS] [PORT]
import os
import sys

from pyftpdlib.authorizers import AuthenticationFailed, DummyAuthorizer
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer

DATA = sys.argv[1]


class UsersAuthorizer(DummyAuthorizer):
    """Checks a login against users.txt (id,password,ftpname,ftpword,quota,language) each time."""

    def validate_authentication(self, username, password, handler):
        with open(os.path.join(DATA, "users.txt"), encoding="utf-8") as users:
            for line in users:
                f = line.strip().split(",")
                if len(f) >= 6 and f[2] == username and f[3] == password:
                    home = os.path.join(DATA, "ftp", username)
                    os.makedirs(home, exist_ok=True)
                    if self.has_user(username):
                        self.remove_user(username)
                    self.add_user(username, password, home, perm="elradfmw")
                    return
        raise AuthenticationFailed("Authentication failed.")


handler = FTPHandler
handler.authorizer = UsersAuthorizer()
server = FTPServer((sys.argv[2] if len(sys.argv) > 2 else "localhost",
                    int(sys.argv[3]) if len(sys.argv) > 3 else 21), handler)
server.serve_forever()
