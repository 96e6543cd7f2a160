-- Test data for the SQL Server stand-in (SQLite): quotes of two companies and two fiscal years.
-- Company 1 starts its year in January, so its fiscal year is this calendar year.
INSERT INTO M_01_会社 VALUES (1, 'テスト商事', '03-1234-5678', 1, 'info@example.com', 9, 18, 1000000, 255, 'test-img/', 'logo.png', 'stamp.png');
-- Companies 2 and 3 start their year this month and next month.
INSERT INTO M_01_会社 VALUES (2, '他社', '', CAST(strftime('%m', 'now') AS INTEGER), '', 0, 0, 0, 0, 'test-img/', '', '');
INSERT INTO M_01_会社 VALUES (3, '翌月', '', CAST(strftime('%m', 'now') AS INTEGER) + 1, '', 0, 0, 0, 0, 'test-img/', '', '');
INSERT INTO M_91_条件設定 VALUES (1, 10);
INSERT INTO M_09_担当者 VALUES (1, 1, 'いとう', 0), (1, 2, 'かとう', 0), (1, 3, 'さとう', 0);
INSERT INTO M_02_ITEM VALUES ('CRM_MKBN', 1, '新規', 0, 0), ('CRM_MKBN', 2, '継続', 0, 0);
INSERT INTO D_07_見積 VALUES
 (1, 101, CAST(strftime('%Y', 'now') AS INTEGER), CAST(strftime('%Y', 'now') || '0105' AS INTEGER), '山田工業', 'ヤマダコウギョウ', 120000, 1, 1, 0),
 (1, 102, CAST(strftime('%Y', 'now') AS INTEGER), CAST(strftime('%Y', 'now') || '0210' AS INTEGER), '青木商店', 'アオキショウテン', 5000, 3, 2, NULL),
 (1, 103, CAST(strftime('%Y', 'now') AS INTEGER), CAST(strftime('%Y', 'now') || '0315' AS INTEGER), 'O''Neil商会', 'オニールショウカイ', 80000, 2, 1, 0),
 (1, 104, CAST(strftime('%Y', 'now') AS INTEGER), CAST(strftime('%Y', 'now') || '0320' AS INTEGER), '削除商事', 'サクジョショウジ', 1, 1, 1, 1),
 (1, 90, CAST(strftime('%Y', 'now') AS INTEGER) - 1, CAST((CAST(strftime('%Y', 'now') AS INTEGER) - 1) || '1201' AS INTEGER), '去年商事', 'キョネンショウジ', 1, 1, 1, 0),
 (2, 105, CAST(strftime('%Y', 'now') AS INTEGER), CAST(strftime('%Y', 'now') || '0101' AS INTEGER), '他社商事', 'タシャショウジ', 1, 1, 1, 0);
INSERT INTO S_02_発番 (会社CD, 年度, 見積No) VALUES (1, 2000, 41);
-- Year 1999 rejects a new number, as a constraint would; in year 1998 the last number is the largest Integer.
INSERT INTO S_02_発番 (会社CD, 年度, 見積No) VALUES (1, 1999, 5), (1, 1998, 2147483647);
CREATE TRIGGER 発番_拒否 BEFORE UPDATE ON S_02_発番 WHEN NEW.年度 = 1999 BEGIN SELECT RAISE(ABORT, 'rejected'); END;
