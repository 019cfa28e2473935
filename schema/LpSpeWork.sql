-- File\Data\LpSpeWork.mdb (見積の作業データベース): 005_LpSpe2012b が読み書きする。
-- _Public: ID 21-26 = 使う単価の列の番号 (Price<n>)、30 = 港湾の水準、851-899 / 901-949 = 検索の履歴 (LclStr1)。
CREATE TABLE _Public ([ID] INT, Result DOUBLE, LclStr1 TEXT COLLATE NOCASE);
-- 県単価: 県ID・種別ID ごとに Cyvirel_Base のどの単価の列を使うか (Used)。
CREATE TABLE Cyvirel_Base_Ind (県ID INT, 種別ID INT, Used INT);
INSERT INTO _Public VALUES (21, 1, NULL), (22, 1, NULL), (23, 1, NULL), (24, 1, NULL), (25, 1, NULL), (26, 1, NULL), (30, 1, NULL);
