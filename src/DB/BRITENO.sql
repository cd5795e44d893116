-- 部門年間実績表（BRITENO）データベース定義（PostgreSQL）
CREATE TABLE msg (
    msg_no  integer PRIMARY KEY,
    msg_1   varchar(100) NOT NULL
);

CREATE TABLE systm (
    kaisya  integer PRIMARY KEY,
    hajime  integer NOT NULL,   -- 期首月
    sime    integer NOT NULL    -- 締日（31:月末）
);

CREATE TABLE sname (
    kaisya  integer NOT NULL,
    main    integer NOT NULL,
    sub     bigint  NOT NULL,
    value1  numeric(15, 2) NOT NULL DEFAULT 0,
    name    varchar(40),
    PRIMARY KEY (kaisya, main, sub)
);

CREATE TABLE tenpo  (kaisya integer NOT NULL, tenpo  integer NOT NULL, name varchar(40), PRIMARY KEY (kaisya, tenpo));
CREATE TABLE bumon  (kaisya integer NOT NULL, bumon  integer NOT NULL, name varchar(40), zkubn integer NOT NULL DEFAULT 0, PRIMARY KEY (kaisya, bumon));
CREATE TABLE siire  (kaisya integer NOT NULL, siire  integer NOT NULL, name varchar(40), PRIMARY KEY (kaisya, siire));
CREATE TABLE maker  (kaisya integer NOT NULL, maker  bigint  NOT NULL, name varchar(40), PRIMARY KEY (kaisya, maker));
CREATE TABLE kisetu (kaisya integer NOT NULL, kisetu integer NOT NULL, name varchar(40), PRIMARY KEY (kaisya, kisetu));

-- 日別集計
CREATE TABLE urtzm (
    hizuke      integer NOT NULL,   -- yyyymmdd
    tenpo       integer NOT NULL DEFAULT 0,
    daibunrui   integer NOT NULL DEFAULT 0,
    bunrui      integer NOT NULL DEFAULT 0,
    bumon       integer NOT NULL DEFAULT 0,
    siire       integer NOT NULL DEFAULT 0,
    maker       bigint  NOT NULL DEFAULT 0,
    class       integer NOT NULL DEFAULT 0,
    syohin      bigint  NOT NULL DEFAULT 0,
    tanto       integer NOT NULL DEFAULT 0,
    tokui       integer NOT NULL DEFAULT 0,
    itaku       integer NOT NULL DEFAULT 0,
    report      integer NOT NULL DEFAULT 0,
    regi        integer NOT NULL DEFAULT 0,
    hinban      varchar(15) NOT NULL DEFAULT '',
    color       integer NOT NULL DEFAULT 0,
    size        integer NOT NULL DEFAULT 0,
    kisetu      integer NOT NULL DEFAULT 0,
    uri_urkei   numeric(15, 0) NOT NULL DEFAULT 0,
    uri_dkei    numeric(15, 0) NOT NULL DEFAULT 0,
    yos_urkei   numeric(15, 0) NOT NULL DEFAULT 0,
    yos_dkei    numeric(15, 0) NOT NULL DEFAULT 0,
    sir_dkei    numeric(15, 0) NOT NULL DEFAULT 0,
    ido_o_dkei  numeric(15, 0) NOT NULL DEFAULT 0,
    ido_i_dkei  numeric(15, 0) NOT NULL DEFAULT 0,
    bfur_o_dkei numeric(15, 0) NOT NULL DEFAULT 0,
    bfur_i_dkei numeric(15, 0) NOT NULL DEFAULT 0,
    kyaku_ksuu  numeric(15, 0) NOT NULL DEFAULT 0,
    zai_r_dkei  numeric(15, 0) NOT NULL DEFAULT 0
);
CREATE INDEX urtzm_idx_1 ON urtzm (hizuke, tenpo, bumon);

INSERT INTO msg (msg_no, msg_1) VALUES
    (15, '該当するデータがありません。'),
    (17, '入力エラーがあります。確認してください。'),
    (20, 'ファイル書出し中にエラーが発生しました。'),
    (21, 'ＣＳＶ書出しを中止しました。'),
    (22, '書出しを中止しました。'),
    (23, 'ＰＤＦ書出し中にエラーが発生しました。'),
    (24, '印刷中です。しばらくお待ちください。'),
    (25, '印刷が終了しました。'),
    (26, 'ＣＳＶファイルを書出します。'),
    (27, 'ＣＳＶ書出しが終了しました。'),
    (28, 'ＰＤＦファイルを書出します。'),
    (29, 'ＰＤＦ書出しが終了しました。'),
    (37, 'データを集計しています。'),
    (90, '画面定義ファイルが読めません。');

INSERT INTO systm (kaisya, hajime, sime) VALUES (1, 4, 31);
