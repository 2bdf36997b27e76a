-- SK2415 品番店舗別在庫：データベース定義（PostgreSQL）
-- KAISYA = 会社コード（全テーブル）、日付は yyyymmdd の整数。
-- 何度流しても同じ状態になる（DROP → CREATE → 固定データ）。店舗・商品・移動データは利用者のデータ。

DROP TABLE IF EXISTS tenpo;
CREATE TABLE tenpo (
    kaisya  integer NOT NULL,
    cd      integer NOT NULL,           -- 店舗コード
    nm      text    NOT NULL DEFAULT '', -- 店舗名
    bukacd  integer NOT NULL DEFAULT 0, -- 1:部課店（明細で色付け）
    PRIMARY KEY (kaisya, cd)
);

DROP TABLE IF EXISTS sname;
CREATE TABLE sname (
    kaisya  integer NOT NULL,
    main    integer NOT NULL,           -- 8:カラー名 6:サイズ名 999:設定
    sub     bigint  NOT NULL,
    nm      text    NOT NULL DEFAULT '',
    value1  numeric NOT NULL DEFAULT 0,
    PRIMARY KEY (kaisya, main, sub)
);

DROP TABLE IF EXISTS systm;
CREATE TABLE systm (
    kaisya  integer NOT NULL PRIMARY KEY,
    hajime  integer NOT NULL DEFAULT 1, -- 期首月
    sime    integer NOT NULL DEFAULT 31 -- 締日（31:月末）
);

DROP TABLE IF EXISTS maker;
CREATE TABLE maker (
    kaisya  integer NOT NULL,
    cd      integer NOT NULL,           -- ブランドコード
    nm      text    NOT NULL DEFAULT '',
    PRIMARY KEY (kaisya, cd)
);

DROP TABLE IF EXISTS bumon;
CREATE TABLE bumon (
    kaisya  integer NOT NULL,
    cd      integer NOT NULL,           -- 部門コード
    nm      text    NOT NULL DEFAULT '',
    PRIMARY KEY (kaisya, cd)
);

DROP TABLE IF EXISTS kisetu;
CREATE TABLE kisetu (
    kaisya  integer NOT NULL,
    cd      integer NOT NULL,           -- 季節コード
    nm      text    NOT NULL DEFAULT '',
    PRIMARY KEY (kaisya, cd)
);

DROP TABLE IF EXISTS msg;
CREATE TABLE msg (
    kaisya  integer NOT NULL,
    no      integer NOT NULL,           -- メッセージ番号
    msg1    text    NOT NULL DEFAULT '',
    PRIMARY KEY (kaisya, no)
);

DROP TABLE IF EXISTS syohn;
CREATE TABLE syohn (
    kaisya  integer NOT NULL,
    jan     bigint  NOT NULL,           -- ＪＡＮコード
    maker   integer NOT NULL DEFAULT 0, -- ブランド
    hinban  text    NOT NULL DEFAULT '', -- メーカー品番
    color   integer NOT NULL DEFAULT 0,
    size    integer NOT NULL DEFAULT 0,
    colornm text    NOT NULL DEFAULT '',
    sizenm  text    NOT NULL DEFAULT '',
    name    text    NOT NULL DEFAULT '', -- 品名
    bumon   integer NOT NULL DEFAULT 0,
    kisetu  integer NOT NULL DEFAULT 0,
    jodai   numeric NOT NULL DEFAULT 0, -- 上代
    gedai   numeric NOT NULL DEFAULT 0, -- 下代
    PRIMARY KEY (kaisya, jan)
);
CREATE INDEX syohn_idx_4 ON syohn (kaisya, maker, hinban);

-- 移動データ：仕入（kubun 0:仕入 1:仕入返品）
DROP TABLE IF EXISTS sitzm;
CREATE TABLE sitzm (
    kaisya  integer NOT NULL,
    tenpo   integer NOT NULL,
    hiduke  integer NOT NULL,
    jan     bigint  NOT NULL,
    kubun   integer NOT NULL DEFAULT 0,
    kosu    integer NOT NULL DEFAULT 0
);
CREATE INDEX sitzm_idx_4 ON sitzm (kaisya, jan, tenpo, hiduke);

-- 移動（kubun 0:移動入 1:移動出）
DROP TABLE IF EXISTS idotz;
CREATE TABLE idotz (
    kaisya  integer NOT NULL,
    tenpo   integer NOT NULL,
    hiduke  integer NOT NULL,
    jan     bigint  NOT NULL,
    kubun   integer NOT NULL DEFAULT 0,
    kosu    integer NOT NULL DEFAULT 0
);
CREATE INDEX idotz_idx_4 ON idotz (kaisya, jan, tenpo, hiduke);

-- 売上（kubun 0:店売上 1:外売上）
DROP TABLE IF EXISTS urtzm;
CREATE TABLE urtzm (
    kaisya  integer NOT NULL,
    tenpo   integer NOT NULL,
    hiduke  integer NOT NULL,
    jan     bigint  NOT NULL,
    kubun   integer NOT NULL DEFAULT 0,
    kosu    integer NOT NULL DEFAULT 0
);
CREATE INDEX urtzm_idx_4 ON urtzm (kaisya, jan, tenpo, hiduke);

-- 在庫訂正（kubun 0:在庫調整 1:棚卸ロス、kosu は符号付き）
DROP TABLE IF EXISTS zaitz;
CREATE TABLE zaitz (
    kaisya  integer NOT NULL,
    tenpo   integer NOT NULL,
    hiduke  integer NOT NULL,
    jan     bigint  NOT NULL,
    kubun   integer NOT NULL DEFAULT 0,
    kosu    integer NOT NULL DEFAULT 0
);
CREATE INDEX zaitz_idx_4 ON zaitz (kaisya, jan, tenpo, hiduke);

-- 固定データ：会社 1 の設定（名称マスター MAIN 999）
INSERT INTO sname (kaisya, main, sub, nm, value1) VALUES
    (1, 999,  40, '全店のみ集計',     0),
    (1, 999,  49, 'カラー名称集計',   0),
    (1, 999,  50, 'サイズ名称集計',   0),
    (1, 999,  55, '処理店舗指定',     1),
    (1, 999, 359, 'ロス計算区分',     0),
    (1, 999, 399, 'プリントスキップ', 1);

-- システム（期首月・締日）
INSERT INTO systm (kaisya, hajime, sime) VALUES (1, 3, 31);

-- メッセージ
INSERT INTO msg (kaisya, no, msg1) VALUES
    (1, 15, '該当するデータがありません。'),
    (1, 17, '入力エラーがあります。確認してください。'),
    (1, 20, '書き出しでエラーが発生しました。'),
    (1, 21, 'ＣＳＶファイルが使用中です。ファイルを閉じてから実行してください。'),
    (1, 22, 'ＰＤＦファイルが使用中です。ファイルを閉じてから実行してください。'),
    (1, 23, '処理を中止しました。'),
    (1, 26, 'ＣＳＶファイル書き出し中です・・・'),
    (1, 27, 'ＣＳＶファイルの書き出しが終了しました。'),
    (1, 28, 'ＰＤＦファイル出力中です・・・'),
    (1, 29, 'ＰＤＦファイルを出力しました。'),
    (1, 90, '定義ファイルが正しくありません。処理を終了いたします。');
