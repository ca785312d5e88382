#!/usr/bin/env python3
"""STAND-IN for the department's FTP server (Debian's python3-pyftpdlib).

Serves FOLDER (default /tmp/eas-standins/ftp) on 127.0.0.1:21 (My.Settings.FTPIP) and 127.0.0.1:2121
(FTPIPALG, the alternative connection) for modFTP's user and password, and for the ALG user name. At
start it writes the submission schedule ATCWR.txt with this year's dates and the program's version,
and makes the Data<year>/<folder> upload folders. Uploads are allowed.
Usage: /usr/bin/python3 stubs/ftp_server.py [FOLDER]
"""
import datetime, os, re, sys
from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer

here = os.path.dirname(os.path.abspath(__file__))
root = os.path.abspath(sys.argv[1] if len(sys.argv) > 1 else "/tmp/eas-standins/ftp")
vbproj = open(os.path.join(here, "..", "src", "ErrorsAndSubmissions.vbproj")).read()
version = re.search(r"<Version>([^<]+)</Version>", vbproj).group(1)
y = datetime.date.today().year
surveys = [(1, "Annual Survey", "AnnualSurvey", f"{y}-01-01", f"{y}-07-01", ["Principal Declaration", "Staff Establishment"]),
           (2, "Snap Survey", "SnapSurvey", f"{y}-07-01", f"{y + 1}-01-01", ["Principal Declaration", "Class Timetable"])]
lines = ["SurveyNum,SurveyName,FolderName,DataYear,Date,DateTo,ATC,Attachment"]
for num, name, folder, start, end, attachments in surveys:
    os.makedirs(os.path.join(root, f"Data{y}", folder), exist_ok=True)
    lines += [f"{num},{name},{folder},{y},{start},{end},{i},{a}" for i, a in enumerate(attachments, 1)]
lines += [f"-={version}=-", "<!~PCode,Indep,Spec,ECD,SDate,EDate~!>"]
lines += [f"{code},True,True,True,{y}-01-01,{y + 1}-01-01" for code in ("NS", "NM", "MM", "LAT", "EAT", "SAT", "LP")]
with open(os.path.join(root, "ATCWR.txt"), "w", newline="\r\n") as f:
    f.write("\n".join(lines) + "\n")



class Handler(FTPHandler):
    """Answers SIZE in either transfer type, as the department's server does."""

    def ftp_SIZE(self, path):
        kept, self._current_type = self._current_type, "i"
        try:
            return FTPHandler.ftp_SIZE(self, path)
        finally:
            self._current_type = kept


authorizer = DummyAuthorizer()
for user in ("ftpuser", "ftpuser@10.224.43.10"):
    authorizer.add_user(user, "<FTP_PASSWORD>", root, perm="elradfmw")
Handler.authorizer = authorizer

# both ports in one process and one loop, so that start-standins.sh ends both by its recorded id
FTPServer(("127.0.0.1", 2121), Handler)
FTPServer(("127.0.0.1", 21), Handler).serve_forever()
