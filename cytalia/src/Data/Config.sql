-- Settings file template (Config.mdb next to the dll). gsCreateConfig adds the database properties on first use;
-- the work-type table 공종 comes with the install: CalcSum and ConstKind seek it by (분야 = MApp_Kind, 공종 code) on sIndex1 and read 명칭.
CREATE TABLE "공종" (
  "분야" TEXT(255) COLLATE NOCASE DEFAULT '',
  "공종코드" TEXT(255) COLLATE NOCASE DEFAULT '',
  "명칭" TEXT(255) COLLATE NOCASE DEFAULT ''
);
CREATE UNIQUE INDEX "공종.sIndex1" ON "공종" ("분야", "공종코드");
