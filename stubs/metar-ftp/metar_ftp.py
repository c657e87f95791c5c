#!/usr/bin/python3
"""Stand-in for the NOAA weather-report server (ftp://tgftp.nws.noaa.gov) that
Cartography > Weather Viewer (getWeatherData, ModuleDataExchange.WeatherData.vb) downloads the decoded
METAR reports from. It serves a folder read-only to anonymous FTP on 127.0.0.1 with Debian's
python3-pyftpdlib; the folder holds the reports in the server's layout,
data/observations/metar/decoded/<ICAO>.TXT (by default the data folder beside this script,
one report per airport of JalreTra/src/Data/ICAObiggest.txt).

    stubs/metar-ftp/metar_ftp.py [--port 2121] [--root FOLDER]

--port 0 takes a free port. When it listens it prints the address to point the program's
setting JALRETRA_METAR_SERVER at, e.g. "ftp://127.0.0.1:2121".
"""
import argparse
import os
import sys

from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer

parser = argparse.ArgumentParser(description="Stand-in for the NOAA METAR report FTP server")
parser.add_argument("--port", type=int, default=2121)
parser.add_argument("--root", default=os.path.dirname(os.path.abspath(__file__)))
args = parser.parse_args()


class Handler(FTPHandler):
    authorizer = DummyAuthorizer()


Handler.authorizer.add_anonymous(os.path.abspath(args.root))
server = FTPServer(("127.0.0.1", args.port), Handler)
print("ftp://127.0.0.1:%d" % server.address[1], flush=True)
try:
    server.serve_forever()
except KeyboardInterrupt:
    server.close_all()
    sys.exit(0)
