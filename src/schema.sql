-- MT2108 部門売上一覧表(５年分) のデータベース (PostgreSQL)。新しいデータベースに一度流す。
CREATE TABLE tenpo (                      -- 店舗マスタ
    kaisya   integer NOT NULL,
    tenpo    integer NOT NULL,
    tenpo_nm varchar(40) NOT NULL DEFAULT '',
    PRIMARY KEY (kaisya, tenpo)
);
CREATE TABLE bumon (                      -- 部門マスタ
    kaisya   integer NOT NULL,
    bumon    integer NOT NULL,
    bumon_nm varchar(40) NOT NULL DEFAULT '',
    dai_brui integer NOT NULL DEFAULT 0,  -- 大分類
    bunrui   integer NOT NULL DEFAULT 0,  -- 分類
    PRIMARY KEY (kaisya, bumon)
);
CREATE TABLE systm (                      -- システム(会社ごと)
    kaisya integer PRIMARY KEY,
    nm     varchar(40) NOT NULL DEFAULT '',
    addr1  varchar(40) NOT NULL DEFAULT '',
    addr2  varchar(40) NOT NULL DEFAULT '',
    tel    varchar(20) NOT NULL DEFAULT '',
    hajime integer NOT NULL DEFAULT 4,    -- 期首月
    sime   integer NOT NULL DEFAULT 0     -- 締日 (0・31:月末)
);
CREATE TABLE sname (                      -- その他名
    kaisya integer NOT NULL,
    main   integer NOT NULL,
    sub    bigint  NOT NULL,
    name   varchar(40) NOT NULL DEFAULT '',
    value1 numeric NOT NULL DEFAULT 0,
    PRIMARY KEY (kaisya, main, sub)
);
CREATE TABLE msg (                        -- メッセージ
    msg_no integer PRIMARY KEY,
    msg    varchar(100) NOT NULL
);
CREATE TABLE uriage (                     -- 売上明細 (集計の各条件に１列)
    id       serial PRIMARY KEY,
    tenpo    integer NOT NULL,
    uri_date integer NOT NULL,            -- yyyyMMdd
    dai_brui integer NOT NULL DEFAULT 0,
    bunrui   integer NOT NULL DEFAULT 0,
    bumon    integer NOT NULL DEFAULT 0,
    siire_cd integer NOT NULL DEFAULT 0,
    maker    bigint  NOT NULL DEFAULT 0,
    class_cd integer NOT NULL DEFAULT 0,
    syohin   bigint  NOT NULL DEFAULT 0,
    tanto    bigint  NOT NULL DEFAULT 0,
    kyaku    bigint  NOT NULL DEFAULT 0,
    ten_inji bigint  NOT NULL DEFAULT 0,  -- 棚番号
    regi_no  integer NOT NULL DEFAULT 0,  -- 端末番号
    kanri    integer NOT NULL DEFAULT 0,  -- 委託区分
    kosu     numeric NOT NULL DEFAULT 0,  -- 数量
    urkei    numeric NOT NULL DEFAULT 0   -- 金額
);

INSERT INTO systm (kaisya, nm, hajime, sime) VALUES (1, '本部', 4, 0);
INSERT INTO sname (kaisya, main, sub, name, value1) VALUES (1, 999, 0, '売上管理', 0);
INSERT INTO msg (msg_no, msg) VALUES
 (15, '条件に該当するデータがありませんでした。'),
 (17, '入力内容に誤りがあります。確認してください。'),
 (20, 'ファイルの書出しでエラーが発生しました。'),
 (21, 'ＣＳＶ書出しを取り消しました。'),
 (22, 'ファイルの指定を取り消しました。'),
 (23, 'ファイルに書き込めません。ファイル名を確認してください。'),
 (24, '印刷しています。'),
 (25, '印刷が完了しました。'),
 (26, 'ＣＳＶ書出し中です。'),
 (27, 'ＣＳＶ書出しが完了しました。'),
 (28, 'ＰＤＦを作成しています。'),
 (29, 'ＰＤＦを書き出しています。'),
 (37, 'データを集計しています。'),
 (90, '画面定義ファイルが正しくありません。');
