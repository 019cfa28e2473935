-- File\LpExpWork.mdb (作業用): 002 prjMinPrice の経費条件が OK で作り直す経費の帳票 (LpExp_Book)。
CREATE TABLE LpExp_Book (ID INT, LclStr1 TEXT COLLATE NOCASE, LclStr2 TEXT COLLATE NOCASE);
