-- bmzxdb.MDB: the program's database (SQLite), made beside the exe at build.
CREATE TABLE bmtb ([表名] TEXT PRIMARY KEY, [报名表名] TEXT, [当前] INTEGER DEFAULT 0);
CREATE TABLE setable ([tam] TEXT PRIMARY KEY, [mr] TEXT, [mra] INTEGER, [mrb] INTEGER, [mrac] BOOLEAN, [mrbc] BOOLEAN,
  [zpma] INTEGER, [zpmb] INTEGER, [zpmc] BOOLEAN, [zpmqc] BOOLEAN, [zpmq] TEXT, [zpgs] INTEGER, [sw] INTEGER, [sh] INTEGER);
CREATE TABLE bmb1 ([编号] INTEGER PRIMARY KEY AUTOINCREMENT, [姓名] TEXT, [性别] TEXT, [民族] TEXT, [出生日期] DATETIME,
  [住址] TEXT, [身份证号] TEXT, [班级] TEXT);
INSERT INTO bmtb VALUES ('bmb1', '报名表', 1);
