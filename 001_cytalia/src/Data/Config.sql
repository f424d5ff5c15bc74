-- Config.mdb: SolDatabase.gsCreateConfig adds its properties; the work-kind table 공종 that Admin.ConstKind and
-- Admin.CalcSum seek by (business kind, work-kind code) on sIndex1 is not made by the code, so it ships here.
CREATE TABLE __dao_props (tbl TEXT NOT NULL, fld TEXT NOT NULL, name TEXT NOT NULL COLLATE NOCASE, type INTEGER, value, PRIMARY KEY (tbl, fld, name));
CREATE TABLE "공종" (
  "업종" TEXT(255) COLLATE NOCASE DEFAULT '',
  "공종코드" TEXT(255) COLLATE NOCASE DEFAULT '',
  "명칭" TEXT(255) COLLATE NOCASE DEFAULT ''
);
CREATE INDEX "공종.sIndex1" ON "공종" ("업종", "공종코드");
