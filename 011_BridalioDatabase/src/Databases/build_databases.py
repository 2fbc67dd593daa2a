#!/usr/bin/env python3
"""Builds each NAME.sql in SRCDIR into the SQLite database file OUTDIR/NAME.

Usage: build_databases.py SRCDIR OUTDIR
The file name is taken over unchanged; an existing file is replaced.
"""
import os
import sqlite3
import sys


def main():
    src, out = sys.argv[1], sys.argv[2]
    os.makedirs(out, exist_ok=True)
    for entry in sorted(os.listdir(src)):
        if not entry.endswith(".sql"):
            continue
        target = os.path.join(out, entry[:-4])
        if os.path.exists(target):
            os.remove(target)
        with open(os.path.join(src, entry), encoding="utf-8") as f:
            script = f.read()
        con = sqlite3.connect(target)
        try:
            con.executescript(script)
            con.commit()
        finally:
            con.close()


if __name__ == "__main__":
    main()
