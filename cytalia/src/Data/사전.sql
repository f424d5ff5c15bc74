-- Sub-dictionary template (사전\전기.MDB, named by the project's MKindDic): 표준테이블.sql, then this.
-- What SolDatabase.gfCheckSolSubDB / gfOpenSolSubDB read (type 10 = dbText).
INSERT INTO __dao_props (tbl, fld, name, type, value) VALUES
  ('', '', 'MFileVersion', 10, '2018.3'),
  ('', '', 'MInformation', 10, '솔매직|전기'),
  ('', '', 'MRemark_Char', 10, 'A');
