-- File\LpSet.mdb (設定): 001 prjValMaster が書いた基本部分。
-- 004/005 は自分の表を末尾に区切りブロックで足す (CREATE TABLE IF NOT EXISTS)。
-- PlantTable は 001 (Code の付け替え) と 005 (Kind, Col, HC) が使う。列が足りなければ ALTER TABLE で足す。
CREATE TABLE Environ (ID INT, SetName TEXT COLLATE NOCASE);
CREATE TABLE Version (Ver TEXT COLLATE NOCASE);
CREATE TABLE OpenChk (MdbName TEXT COLLATE NOCASE, Version TEXT COLLATE NOCASE);
CREATE TABLE PlantTable (Code TEXT COLLATE NOCASE, Kind TEXT COLLATE NOCASE, Col INT, HC INT);
-- 60: 親プログラムの種類 (0 = geMit, 1 = geDob)、61: 年度 (先頭4桁)
INSERT INTO Environ VALUES (60, '0');
INSERT INTO Environ VALUES (61, '2012');
INSERT INTO Version VALUES ('1,0,0');
-- 開けるバージョンの範囲 "最小;最大"
INSERT INTO OpenChk VALUES ('LPSET', '1,0,0;1,99,99');
INSERT INTO OpenChk VALUES ('LPVAL', '1,0,0;1,99,99');
-- 004_draneFen
-- LPCRI: LpCyvirel.mdb の開けるバージョンの範囲。SetPlace: 県単価の情報ウィンドウの位置。
INSERT INTO OpenChk VALUES ('LPCRI', '1,0,0;1,99,99');
CREATE TABLE IF NOT EXISTS SetPlace (FormName TEXT COLLATE NOCASE, PosTop INT, PosLeft INT, PosHeight INT, PosWidth INT);
