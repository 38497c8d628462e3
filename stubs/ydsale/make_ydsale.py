#!/usr/bin/python3
"""Stands in for the vendor's ydsale.rar: the Access mode's database ydsale.mdb, made from the project's
schema script (db/schema.sql, T-SQL) as an SQLite file (what the OLE DB stand-in in stubs/OleDb opens),
and packed into a stored (uncompressed) RAR 4.x archive, since Debian has no RAR packer.

    make_ydsale.py [--schema FILE] [--mdb FILE] [ROOT]

ROOT: the folder an FTP server serves; ydsale.rar is written into the folders the programs' InitSrv name:
ROOT/ixderen/web/down/ (CALDAVIO), ROOT/shop/web/down/ (POS), ROOT/ftpuser/web/down/ (ralreMex).
--mdb FILE: also keep the database itself there (without ROOT, only that is made).
--schema FILE: the schema script; by default db/schema.sql of this repository.

T-SQL is translated only as far as SQLite needs: GO batches, N'' literals, IDENTITY(seed, step) (a trigger
numbers rows inserted without the column), getdate(). Declared column types stay as written, since the OLE DB
stand-in types result columns by them. Text columns compare without regard to case, as in Jet. Stored
procedures are left out (Jet has none). Dates are kept as 'yyyy-MM-dd HH:mm:ss' text.
"""
import argparse
import os
import re
import sqlite3
import struct
import sys
import tempfile
import time
import zlib

FTP_FOLDERS = ("ixderen/web/down", "shop/web/down", "ftpuser/web/down")
TEXT_TYPES = {"char", "varchar", "nchar", "nvarchar", "text", "ntext", "sysname", "xml", "uniqueidentifier"}
DATE_TYPES = {"datetime", "smalldatetime", "date", "datetime2", "time", "datetimeoffset"}
NOW = "(datetime('now','localtime'))"
SKIPPED = ("create procedure", "create proc", "create function", "create trigger", "alter procedure",
           "use ", "set ", "print ", "if ", "exec ", "execute ", "grant ")


def batches(script):
    """The batches of a T-SQL script: the text between GO lines."""
    batch = []
    for line in script.splitlines():
        if re.fullmatch(r"\s*go\s*(--.*)?", line, re.I):
            yield "\n".join(batch)
            batch = []
        else:
            batch.append(line)
    yield "\n".join(batch)


def pieces(sql):
    """Splits SQL into ('str', "'…'") literals and ('sql', text) in between; comments are dropped."""
    out, i, n, buf = [], 0, len(sql), []
    while i < n:
        c = sql[i]
        if c == "'":
            j = i + 1
            while j < n:
                if sql[j] == "'":
                    if j + 1 < n and sql[j + 1] == "'":
                        j += 2
                        continue
                    break
                j += 1
            if buf:
                out.append(("sql", "".join(buf)))
                buf = []
            out.append(("str", sql[i:j + 1]))
            i = j + 1
        elif sql.startswith("--", i):
            j = sql.find("\n", i)
            i = n if j < 0 else j
        elif sql.startswith("/*", i):
            j = sql.find("*/", i + 2)
            i = n if j < 0 else j + 2
        else:
            buf.append(c)
            i += 1
    if buf:
        out.append(("sql", "".join(buf)))
    return out


def plain(sql):
    """T-SQL outside literals made SQLite's: N'x' -> 'x', getdate() -> local now, no (NON)CLUSTERED, no ON [PRIMARY]."""
    parts = pieces(sql)
    for k, (kind, text) in enumerate(parts):
        if kind != "sql":
            continue
        if k + 1 < len(parts) and parts[k + 1][0] == "str":
            text = re.sub(r"(?<![\w\]])[Nn]$", "", text)
        text = re.sub(r"\bgetdate\s*\(\s*\)", NOW, text, flags=re.I)
        text = re.sub(r"\b(non)?clustered\b", "", text, flags=re.I)
        text = re.sub(r"\bon\s+(\[primary\]|primary\b(?!\s+key))", "", text, flags=re.I)
        parts[k] = (kind, text)
    return "".join(text for _, text in parts)


def split_top(body):
    """Splits at commas outside parentheses and literals."""
    items, depth, start, quoted = [], 0, 0, False
    for i, c in enumerate(body):
        if c == "'":
            quoted = not quoted
        elif not quoted and c == "(":
            depth += 1
        elif not quoted and c == ")":
            depth -= 1
        elif not quoted and c == "," and depth == 0:
            items.append(body[start:i])
            start = i + 1
    items.append(body[start:])
    return [s.strip() for s in items if s.strip()]


def unquote(name):
    return name[1:-1] if name[:1] in "[\"" else name


def create_table(sql):
    """CREATE TABLE for SQLite, and the identity columns (column, seed, step) it had."""
    m = re.match(r"\s*create\s+table\s+((?:\[[^\]]+\]|\S+?))\s*\((.*)\)\s*;?\s*$", sql, re.I | re.S)
    if not m:
        raise ValueError("cannot read CREATE TABLE: " + sql[:80])
    table, defs, identities = unquote(m.group(1).split(".")[-1]), [], []
    for d in split_top(m.group(2)):
        if re.match(r"(constraint|primary|unique|foreign|check|index)\b", d, re.I):
            defs.append(d)
            continue
        c = re.match(r"(\[[^\]]+\]|\"[^\"]+\"|\S+)\s+(\w+(?:\s*\([^)]*\))?)(.*)$", d, re.S)
        if not c:
            raise ValueError("cannot read column: " + d)
        name, ctype, rest = c.groups()
        ident = re.search(r"\bidentity\b\s*(?:\(\s*(-?\d+)\s*,\s*(-?\d+)\s*\))?", rest, re.I)
        if ident:
            identities.append((unquote(name), int(ident.group(1) or 1), int(ident.group(2) or 1)))
            rest = rest[:ident.start()] + rest[ident.end():]
            rest = re.sub(r"\bnot\s+null\b", "", rest, flags=re.I)  # the trigger fills it in after the insert
        rest = re.sub(r"\bcollate\s+\w+", "", rest, flags=re.I)
        if ctype.split("(")[0].strip().lower() in TEXT_TYPES:
            ctype += " COLLATE NOCASE"
        defs.append(" ".join(f"{name} {ctype} {rest}".split()))
    return table, "CREATE TABLE %s (\n    %s\n)" % (m.group(1), ",\n    ".join(defs)), identities


def identity_trigger(table, column, seed, step):
    q = lambda s: '"' + s.replace('"', '""') + '"'
    return (f"CREATE TRIGGER {q(table + '_' + column + '_identity')} AFTER INSERT ON {q(table)} "
            f"WHEN NEW.{q(column)} IS NULL BEGIN UPDATE {q(table)} SET {q(column)} = "
            f"(SELECT ifnull(max({q(column)}), {seed - step}) + {step} FROM {q(table)}) WHERE rowid = NEW.rowid; END")


def make_mdb(schema_file, mdb_file):
    with open(schema_file, encoding="utf-8-sig") as f:
        script = f.read()
    tmp = mdb_file + ".tmp"
    if os.path.exists(tmp):
        os.remove(tmp)
    db = sqlite3.connect(tmp)
    try:
        for batch in batches(script):
            sql = plain(batch).strip()
            if not sql:
                continue
            low = " ".join(sql.lower().split())
            if low.startswith(SKIPPED):
                continue
            try:
                if low.startswith("create table"):
                    table, create, identities = create_table(sql)
                    db.execute(create)
                    for column, seed, step in identities:
                        db.execute(identity_trigger(table, column, seed, step))
                else:
                    db.executescript(sql)
            except sqlite3.Error as e:
                raise SystemExit("make_ydsale: %s\n%s" % (e, sql))
        # Dates as 'yyyy-MM-dd HH:mm:ss', the form the OLE DB stand-in writes and compares.
        tables = [r[0] for r in db.execute("select name from sqlite_master where type = 'table'")]
        for t in tables:
            for _, col, ctype, *_ in db.execute('pragma table_info("%s")' % t.replace('"', '""')).fetchall():
                if ctype.split("(")[0].strip().lower() in DATE_TYPES:
                    db.execute('update "{0}" set "{1}" = strftime(\'%Y-%m-%d %H:%M:%S\', "{1}") '
                               'where strftime(\'%Y-%m-%d %H:%M:%S\', "{1}") is not null'.format(
                                   t.replace('"', '""'), col.replace('"', '""')))
        db.commit()
    finally:
        db.close()
    os.replace(tmp, mdb_file)


def crc32(data):
    return zlib.crc32(data) & 0xFFFFFFFF


def block(head_type, flags, body):
    """A RAR 4.x block: HEAD_CRC (low 16 bits of the CRC32 of what follows it), HEAD_TYPE, HEAD_FLAGS, HEAD_SIZE, body."""
    head = struct.pack("<BHH", head_type, flags, 7 + len(body)) + body
    return struct.pack("<H", crc32(head) & 0xFFFF) + head


def dos_time(t):
    lt = time.localtime(t)
    return ((max(lt.tm_year, 1980) - 1980) << 25 | lt.tm_mon << 21 | lt.tm_mday << 16 |
            lt.tm_hour << 11 | lt.tm_min << 5 | lt.tm_sec // 2)


def write_stored_rar(rar_file, name, data, mtime):
    """Marker block, archive header, one file header (method 0x30: stored) with its data, end-of-archive block."""
    raw_name = name.encode("ascii")
    file_head = struct.pack("<IIBIIBBHI", len(data), len(data), 0, crc32(data), dos_time(mtime),
                            20, 0x30, len(raw_name), 0x20) + raw_name
    with open(rar_file + ".tmp", "wb") as f:
        f.write(b"Rar!\x1a\x07\x00")
        f.write(block(0x73, 0x0000, bytes(6)))
        f.write(block(0x74, 0x8000, file_head))  # 0x8000: data follows the header (its size is PACK_SIZE)
        f.write(data)
        f.write(block(0x7B, 0x4000, b""))
    os.replace(rar_file + ".tmp", rar_file)


def main():
    here = os.path.dirname(os.path.abspath(__file__))
    ap = argparse.ArgumentParser(description=__doc__.split("\n\n")[0])
    ap.add_argument("--schema", default=os.path.join(here, "..", "..", "db", "schema.sql"))
    ap.add_argument("--mdb", help="where to keep ydsale.mdb itself")
    ap.add_argument("root", nargs="?", help="the folder the FTP server serves")
    args = ap.parse_args()
    if not args.root and not args.mdb:
        ap.error("name ROOT, --mdb FILE, or both")
    with tempfile.TemporaryDirectory() as work:
        mdb = os.path.join(work, "ydsale.mdb")
        make_mdb(args.schema, mdb)
        with open(mdb, "rb") as f:
            data = f.read()
        if args.mdb:
            with open(args.mdb, "wb") as f:
                f.write(data)
        if args.root:
            for folder in FTP_FOLDERS:
                target = os.path.join(args.root, folder)
                os.makedirs(target, exist_ok=True)
                write_stored_rar(os.path.join(target, "ydsale.rar"), "ydsale.mdb", data, os.path.getmtime(mdb))


if __name__ == "__main__":
    main()
