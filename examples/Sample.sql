-- Sample data for the SQL Server stand-in (SQLite): one company whose fiscal year starts in
-- January, its staff, the quote kinds and a few quotes of the year in which it is run.
INSERT INTO M_01_会社 VALUES (1, 'サンプル工務店', '03-0000-0000', 1, 'sample@example.com', 9, 18, 3000000, 255, '', '', '');
INSERT INTO M_09_担当者 VALUES (1, 1, '山本', 0), (1, 2, '中村', 0);
INSERT INTO M_02_ITEM VALUES ('CRM_MKBN', 1, '新規', 0, 0), ('CRM_MKBN', 2, 'リフォーム', 0, 0);
INSERT INTO D_07_見積 VALUES
 (1, 1, CAST(strftime('%Y', 'now') AS INTEGER), CAST(strftime('%Y%m%d', 'now') AS INTEGER), '小林邸 新築工事', 'コバヤシテイ', 25800000, 1, 1, 0),
 (1, 2, CAST(strftime('%Y', 'now') AS INTEGER), CAST(strftime('%Y%m%d', 'now') AS INTEGER), '加藤様 キッチン改装', 'カトウサマ', 1280000, 2, 2, 0),
 (1, 3, CAST(strftime('%Y', 'now') AS INTEGER), CAST(strftime('%Y%m%d', 'now') AS INTEGER), '株式会社青葉 事務所改修', 'アオバ', 6400000, 1, 2, 0);
