# The tests' FTP server (Debian's python3-pyftpdlib) on 127.0.0.1: it takes any user and
# password, as the dealers' and the vendor's servers take theirs, and keeps what is uploaded.
#   python3 ftpserver.py <port> <folder>
import sys
from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer


class AnyLogin(DummyAuthorizer):
    def validate_authentication(self, username, password, handler):
        pass

    def has_user(self, username):
        return True

    def get_home_dir(self, username):
        return sys.argv[2]

    def has_perm(self, username, perm, path=None):
        return True

    def get_perms(self, username):
        return "elradfmwMT"

    def get_msg_login(self, username):
        return "Welcome."

    def get_msg_quit(self, username):
        return "Goodbye."


FTPHandler.authorizer = AnyLogin()
FTPServer(("127.0.0.1", int(sys.argv[1])), FTPHandler).serve_forever()
