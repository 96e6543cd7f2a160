-- The tables and columns that the library's SQL reads and writes.
CREATE TABLE M_01_会社 (
    会社CD INT NOT NULL PRIMARY KEY,
    会社名称 NVARCHAR(50),
    TEL NVARCHAR(20),
    会社期首月 INT,
    MAIL NVARCHAR(100),
    基本開始時間 INT,
    基本終了時間 INT,
    月目標金額 INT,
    指名COLOR INT,
    IMG_PATH NVARCHAR(255),
    画像FILE1 NVARCHAR(100),
    画像FILE2 NVARCHAR(100)
);

CREATE TABLE M_91_条件設定 (
    条件No INT NOT NULL PRIMARY KEY,
    設定数値 INT
);

CREATE TABLE S_02_発番 (
    会社CD INT NOT NULL,
    年度 INT NOT NULL,
    売上No INT,
    入金No INT,
    仕入No INT,
    支払No INT,
    在庫No INT,
    預在庫No INT,
    見積No INT,
    受注No INT,
    発注No INT,
    画像No INT,
    PRIMARY KEY (会社CD, 年度)
);

CREATE TABLE D_07_見積 (
    会社CD INT NOT NULL,
    見積No INT NOT NULL,
    見積年度 INT,
    見積日付 INT,
    得意先名 NVARCHAR(100),
    得意先KANA NVARCHAR(100),
    合計金額 INT,
    担当者CD1 INT,
    見積区分CD INT,
    削除済FLG INT,
    PRIMARY KEY (会社CD, 見積No)
);

CREATE TABLE M_09_担当者 (
    会社CD INT NOT NULL,
    担当者CD INT NOT NULL,
    担当者名 NVARCHAR(50),
    削除済FLG INT,
    PRIMARY KEY (会社CD, 担当者CD)
);

CREATE TABLE M_02_ITEM (
    ITEM区分 NVARCHAR(20) NOT NULL,
    ITEMCD INT NOT NULL,
    名称 NVARCHAR(50),
    見出区分 INT,
    削除済FLG INT,
    PRIMARY KEY (ITEM区分, ITEMCD)
);
