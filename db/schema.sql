-- 商品マスタ検索 (Dia_商品検索TB) が読むテーブル
CREATE TABLE M_20_商品 (
    商品CD INT NOT NULL PRIMARY KEY,
    商品名 VARCHAR(100),
    カナ名称 VARCHAR(100),
    商品区分 VARCHAR(10),
    有効FLG INT,
    削除済FLG INT
);

CREATE TABLE M_02_ITEM (
    ITEM区分 VARCHAR(20),
    ITEMCD VARCHAR(10),
    名称 VARCHAR(100),
    見出区分 INT,
    削除済FLG INT
);
