-- File\LpExp.mdb (経費マスター): 002 prjMinPrice の経費条件と経費計算が読む。
-- Expenses: 経費の種類 (Big = geExpDisp) ごとの選択肢と率。Sml -1 は見出し、1～98 は選択肢。
--   率の帯: 対象額 <= Field5 は Field1、<= Field6 は 対象額^Field3 × Field2 (小数2桁)、それ以上は Field4。
--   一般管理費 (Mdl 3) の中間は log10(対象額) × Field2 + Field3。補正・係数は Field1。
-- ExpOption: 経費条件の画面の項目 (チェック・率の表・端数処理の初期値)。Comment が表示名。
-- 経費の率 (Expenses, ExpOption, Exp_Ind) は利用者のデータ: ここには表だけを置く。
-- Exp_Marume: 端数処理の選択肢 (Mdl 15/16)、施工時期補正の見出し (21)、補正金額の項目 (80～83)。
CREATE TABLE Expenses (ID INT, Big INT, Mdl INT, Sml INT, 経費Name TEXT COLLATE NOCASE, 経費ToolTip TEXT COLLATE NOCASE,
  式Name TEXT COLLATE NOCASE, Field1 DOUBLE, Field2 DOUBLE, Field3 DOUBLE, Field4 DOUBLE, Field5 DOUBLE, Field6 DOUBLE);
CREATE TABLE ExpOption (Big INT, Mdl INT, Kind INT, Result DOUBLE, LclStr1 TEXT COLLATE NOCASE, Comment TEXT COLLATE NOCASE);
CREATE TABLE Exp_Ind (Big INT, Name TEXT COLLATE NOCASE);
CREATE TABLE Exp_Marume (ID INT, Mdl INT, Sml INT, Value TEXT COLLATE NOCASE, LclStr1 TEXT COLLATE NOCASE,
  LclStr2 TEXT COLLATE NOCASE, LclStr3 TEXT COLLATE NOCASE, LclStr4 TEXT COLLATE NOCASE);

-- 端数処理 (全ての種類に共通)
INSERT INTO Exp_Marume VALUES (1, 15, -2, '端数処理', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (2, 15, -1, '直接工事費', '切捨て', '四捨五入', '切上げ', NULL);
INSERT INTO Exp_Marume VALUES (3, 15, 1, '1', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (4, 15, 1, '10', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (5, 15, 1, '100', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (6, 15, 1, '1000', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (7, 15, 1, '10000', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (8, 16, -1, '工事価格', '切捨て', '四捨五入', '切上げ', NULL);
INSERT INTO Exp_Marume VALUES (9, 16, 1, '1', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (10, 16, 1, '10', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (11, 16, 1, '100', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (12, 16, 1, '1000', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (13, 16, 1, '10000', NULL, NULL, NULL, NULL);
-- 施工時期補正の見出し
INSERT INTO Exp_Marume VALUES (20, 21, -1, '施工時期補正', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (21, 21, 0, '冬季補正', NULL, NULL, NULL, NULL);
-- 補正金額の項目 (LclStr1 '1' は引く金額、LclStr4 'NOT:n,ONLY:n' は経費の種類の条件)
INSERT INTO Exp_Marume VALUES (30, 80, 1, '支給品費 (共通仮設費対象)', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (31, 80, 2, '桁等購入費', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (32, 80, 3, '事業損失防止施設費', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (33, 80, 4, '補正額 (共通仮設費)', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (43, 80, 7, '機器単体費', '1', NULL, NULL, 'ONLY:1');
INSERT INTO Exp_Marume VALUES (44, 81, 4, '機器単体費', '1', NULL, NULL, 'ONLY:1');
INSERT INTO Exp_Marume VALUES (45, 82, 3, '機器単体費', '1', NULL, NULL, 'ONLY:1');
INSERT INTO Exp_Marume VALUES (34, 80, 8, '工場製作原価', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (35, 80, 9, '現場発生材', '1', NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (36, 80, 10, '管材費', NULL, NULL, NULL, 'ONLY:10');
INSERT INTO Exp_Marume VALUES (37, 80, 11, '土壌調査等費', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (38, 81, 1, '支給品費 (現場管理費対象)', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (39, 81, 2, '補正額 (現場管理費)', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (40, 82, 1, '補正額 (一般管理費等)', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (41, 83, 0, '処分費 (直接工事費内)', NULL, NULL, NULL, NULL);
INSERT INTO Exp_Marume VALUES (42, 83, 1, '処分費 (共通仮設費内)', NULL, NULL, NULL, NULL);
