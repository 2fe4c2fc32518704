"""Stand-in for the meter's Ethernet module (a device), run by stubs/meter inside its namespace.
Takes the firmware upload over FTP with the login of src/ftpload.dat and keeps it in FOLDER;
after each received file it resets: it stops answering ping for RESET seconds, then answers again.
Usage: meter.py FOLDER RESET FTPLOAD_DAT"""
import sys
import threading

from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer

folder, reset, script = sys.argv[1], float(sys.argv[2]), sys.argv[3]
user, password = open(script).read().splitlines()[:2]


def answer_ping(on):
    # This file belongs to the namespace the process runs in, so only the meter goes quiet.
    with open('/proc/sys/net/ipv4/icmp_echo_ignore_all', 'w') as f:
        f.write('0' if on else '1')


class Module(FTPHandler):
    def on_file_received(self, file):
        answer_ping(False)
        threading.Timer(reset, answer_ping, (True,)).start()


Module.authorizer = DummyAuthorizer()
Module.authorizer.add_user(user, password, folder, perm='elradfmw')
answer_ping(True)
FTPServer(('0.0.0.0', 21), Module).serve_forever()
