-- Project file template (공사\공사.mdb): 표준테이블.sql, then this.
-- What SolDatabase.CheckSolDB / OpenSolDB read: database properties (type 10 = dbText) and the drawing tables.
CREATE TABLE "메타파일" (
  "키" COUNTER,
  "메타파일" LONGBLOB,
  "파일명" TEXT(255) COLLATE NOCASE DEFAULT '',
  "파일종류" TEXT(255) COLLATE NOCASE DEFAULT '',
  "화면순서" INTEGER DEFAULT 0
);
CREATE UNIQUE INDEX "메타파일.키" ON "메타파일" ("키");
CREATE INDEX "메타파일.파일명" ON "메타파일" ("파일명");

CREATE TABLE "메타도면층" (
  "키" COUNTER,
  "경로명" TEXT(255) COLLATE NOCASE DEFAULT '',
  "자재코드" TEXT(255) COLLATE NOCASE DEFAULT '',
  "파일명" INTEGER DEFAULT 0,
  "산식" LONGTEXT COLLATE NOCASE DEFAULT '',
  "수량" DOUBLE DEFAULT 0,
  "수동" TEXT(255) COLLATE NOCASE DEFAULT '',
  "소스갯수" INTEGER DEFAULT 0,
  "소스파일" LONGBLOB,
  "환경" TEXT(255) COLLATE NOCASE DEFAULT ''
);
CREATE UNIQUE INDEX "메타도면층.키" ON "메타도면층" ("키");
CREATE INDEX "메타도면층.경로명자재코드" ON "메타도면층" ("경로명", "자재코드");

INSERT INTO __dao_props (tbl, fld, name, type, value) VALUES
  ('', '', 'MFileVersion', 10, '2024.03.28'),
  ('', '', 'MInformation', 10, '솔내역|공사'),
  ('', '', 'MKindDic', 10, '전기공사|전기.MDB'),
  ('', '', 'MRemark_Char', 10, 'A'),
  ('', '', 'MSanLineMax', 10, '10000|10000'),
  ('', '', 'MSanDec', 10, '0.000'),
  ('', '', 'MCal', 10, '계산전||0|0|0');
