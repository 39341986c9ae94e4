#!/usr/bin/env python3
"""Builds the bundled databases in src/ from the SQL files beside this script:
ItemsReference.db3 (imperial names), ItemsReference.metric.db3 (metric names) and PackItems.db3.
Run: python3 src/data/build-db.py"""
import json, os, sqlite3

here = os.path.dirname(os.path.abspath(__file__))
src = os.path.dirname(here)

def build(name, *sql_files):
    path = os.path.join(src, name)
    if os.path.exists(path):
        os.remove(path)
    db = sqlite3.connect(path)
    for f in sql_files:
        with open(os.path.join(here, f), encoding="utf-8") as fh:
            db.executescript(fh.read())
    db.commit()
    return db

ref = build("ItemsReference.db3", "items-reference.sql")
build("ItemsReference.metric.db3", "items-reference.sql", "items-reference-metric.sql").close()
packs = build("PackItems.db3", "pack-items.sql")

# The app reads every pack item's ItemId from ItemsReference and files it under its CategoryId,
# which must be a group of the embedded stock tree.
def group_ids(groups):
    for g in groups:
        yield g["Id"]
        yield from group_ids(g["ChildGroups"])
with open(os.path.join(src, "stock-group-tree.json"), encoding="utf-8") as fh:
    groups = set(group_ids(json.load(fh)["rootGroups"]))
items = dict(ref.execute("select Id, CategoryId from ItemsReference"))
bad = [i for i, c in items.items() if c not in groups]
missing = [r for r in packs.execute("select PackId, ItemId from PackItems") if r[1] not in items]
pack_ids = {r[0] for r in packs.execute("select distinct PackId from PackItems")}
if bad or missing:
    raise SystemExit(f"categories not in the stock tree: {bad}; pack items without a reference: {missing}")
print(f"{len(items)} reference items, {len(pack_ids)} packs, "
      f"{packs.execute('select count(*) from PackItems').fetchone()[0]} pack rows")
ref.close()
packs.close()
