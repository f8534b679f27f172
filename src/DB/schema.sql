-- H0501YS 売上入力: PostgreSQL schema (all tables).
-- Oracle SQL in the program is unquoted upper/mixed case, so names here are lower case.
-- Codes integer (customer/staff/JAN codes bigint), amounts and quantities numeric,
-- names varchar, dates integer yyyymmdd, times integer hhmmss. DELDATE <> 0 marks a deleted row.
-- Each table has its own block; the last sections add what the stand-ins in stubs/ (CommDB, Masters, Dialogs) use.

-- ==========================================================================================
-- H0501YS: tables and columns used by the screen's SQL and structures
-- ==========================================================================================

-- URTZT 売上トラン（伝票単位の集計行。DKUBN 0 = 合計行、101 = 税率別行、21.. = 付加金額行）
CREATE TABLE urtzt (
    kaisya   integer NOT NULL DEFAULT 0,   -- 会社
    s_date   integer NOT NULL DEFAULT 0,   -- 処理日
    tenpo    integer NOT NULL DEFAULT 0,   -- 店舗
    regno    integer NOT NULL DEFAULT 0,   -- レジNo
    kubn     integer NOT NULL DEFAULT 0,   -- 区分 1:売上 2:返品
    kyaku    bigint  NOT NULL DEFAULT 0,   -- 取引先（顧客コード）
    ddate    integer NOT NULL DEFAULT 0,   -- 伝票日付
    denp     integer NOT NULL DEFAULT 0,   -- 伝票番号
    gyo      integer NOT NULL DEFAULT 0,   -- 行（CommDB）
    dkubn    integer NOT NULL DEFAULT 0,   -- データ区分
    ccd      bigint  NOT NULL DEFAULT 0,   -- 顧客CCD
    tanto    bigint  NOT NULL DEFAULT 0,   -- 担当者
    kykso    integer NOT NULL DEFAULT 0,   -- 客層
    utime    integer NOT NULL DEFAULT 0,   -- 時間
    data1    numeric NOT NULL DEFAULT 0,   -- DKUBN 101: 税率
    data2    numeric NOT NULL DEFAULT 0,   -- 対象個数
    data3    numeric NOT NULL DEFAULT 0,   -- 売上金
    data4    numeric NOT NULL DEFAULT 0,
    data5    numeric NOT NULL DEFAULT 0,
    data6    numeric NOT NULL DEFAULT 0,   -- 値引金額
    data7    numeric NOT NULL DEFAULT 0,
    data8    numeric NOT NULL DEFAULT 0,
    data9    numeric NOT NULL DEFAULT 0,
    data10   numeric NOT NULL DEFAULT 0,   -- 消費税計
    data11   numeric NOT NULL DEFAULT 0,   -- うち税
    data12   numeric NOT NULL DEFAULT 0,
    data13   numeric NOT NULL DEFAULT 0,   -- 印刷 1:する
    memo1    varchar(100),                 -- メモ１
    memo2    varchar(100),                 -- メモ２（CommDB）
    tnmtno   integer NOT NULL DEFAULT 0,   -- 端末
    deldate  integer NOT NULL DEFAULT 0,
    hendate  integer NOT NULL DEFAULT 0,
    kosdate  integer NOT NULL DEFAULT 0,
    kostime  integer NOT NULL DEFAULT 0,
    pgmid    varchar(20)
);

-- URTZM 売上明細（BGYO 0 = 明細行、1.. = セットのバラ行）
CREATE TABLE urtzm (
    kaisya    integer NOT NULL DEFAULT 0,
    s_date    integer NOT NULL DEFAULT 0,
    tenpo     integer NOT NULL DEFAULT 0,
    regno     integer NOT NULL DEFAULT 0,
    kubn      integer NOT NULL DEFAULT 0,
    kyaku     bigint  NOT NULL DEFAULT 0,
    ddate     integer NOT NULL DEFAULT 0,
    denp      integer NOT NULL DEFAULT 0,
    gyo       integer NOT NULL DEFAULT 0,  -- 行
    bgyo      integer NOT NULL DEFAULT 0,  -- バラ行
    ccd       bigint  NOT NULL DEFAULT 0,  -- 顧客CCD
    tanto     bigint  NOT NULL DEFAULT 0,  -- 担当者
    jytanto   bigint  NOT NULL DEFAULT 0,  -- 受注担当者
    jan       bigint  NOT NULL DEFAULT 0,  -- JAN
    bumon     integer NOT NULL DEFAULT 0,  -- 部門
    siire     integer NOT NULL DEFAULT 0,
    maker     integer NOT NULL DEFAULT 0,
    itak      integer NOT NULL DEFAULT 0,
    kykso     integer NOT NULL DEFAULT 0,
    mkubn     integer NOT NULL DEFAULT 0,  -- 取引区分
    nkubn     integer NOT NULL DEFAULT 0,
    hinkubn2  integer NOT NULL DEFAULT 0,  -- 販売区分2
    tokubai   integer NOT NULL DEFAULT 0,  -- 特売区分
    kosu      numeric NOT NULL DEFAULT 0,  -- 数量
    teika     numeric NOT NULL DEFAULT 0,  -- 標準売価
    ritu      numeric NOT NULL DEFAULT 0,  -- 掛率
    urkin     numeric NOT NULL DEFAULT 0,  -- 売上単価（本体）
    urkins    numeric NOT NULL DEFAULT 0,  -- 売上単価（税込）
    urkei     numeric NOT NULL DEFAULT 0,  -- 売上計（本体）
    urkeis    numeric NOT NULL DEFAULT 0,  -- 売上計（税込）
    urken     numeric NOT NULL DEFAULT 0,
    urkes     numeric NOT NULL DEFAULT 0,
    ukin      numeric NOT NULL DEFAULT 0,
    ukins     numeric NOT NULL DEFAULT 0,  -- 売上金計 名入無し(税)
    dkin      numeric NOT NULL DEFAULT 0,  -- 原単価
    dkins     numeric NOT NULL DEFAULT 0,
    dkei      numeric NOT NULL DEFAULT 0,  -- 原価計
    dkeis     numeric NOT NULL DEFAULT 0,
    nebk      numeric NOT NULL DEFAULT 0,  -- 値引
    nebks     numeric NOT NULL DEFAULT 0,
    skeianbn  numeric NOT NULL DEFAULT 0,  -- 締め計上 1:売上 2:締め
    mixanbn   numeric NOT NULL DEFAULT 0,  -- 名入れ区分
    taxanbn   numeric NOT NULL DEFAULT 0,
    taxkubn   integer NOT NULL DEFAULT 0,  -- 課税区分 0:外税 1:内税 2:非課税
    taxno     integer NOT NULL DEFAULT 0,  -- 税番号
    taxno_d   integer NOT NULL DEFAULT 0,
    taxrate   numeric NOT NULL DEFAULT 0,  -- 消費税率
    taxrate_d numeric NOT NULL DEFAULT 0,
    utime     integer NOT NULL DEFAULT 0,
    deldate   integer NOT NULL DEFAULT 0,
    hendate   integer NOT NULL DEFAULT 0,
    kosdate   integer NOT NULL DEFAULT 0,
    kostime   integer NOT NULL DEFAULT 0,
    tnmtno    integer NOT NULL DEFAULT 0,
    pgmid     varchar(20),
    -- CommDB: clsURTZ.Data_M の残りの項目
    kyksu     integer NOT NULL DEFAULT 0,
    mix       integer NOT NULL DEFAULT 0,
    ukei      numeric NOT NULL DEFAULT 0,  -- 売価計
    ukeis     numeric NOT NULL DEFAULT 0,
    kykso1    integer NOT NULL DEFAULT 0,
    zkosin    integer NOT NULL DEFAULT 0,
    hinban    varchar(40),
    colono    integer NOT NULL DEFAULT 0,
    sizeno    integer NOT NULL DEFAULT 0,
    kisetu    integer NOT NULL DEFAULT 0,
    coloname  varchar(40),
    sizename  varchar(40),
    sendflag  integer NOT NULL DEFAULT 0,
    hkubn     integer NOT NULL DEFAULT 0,  -- 売上種目
    tkubn     integer NOT NULL DEFAULT 0,  -- 拠点
    ttime     integer NOT NULL DEFAULT 0,  -- 部署
    taxswitchflag integer NOT NULL DEFAULT 0,
    sycata_nm varchar(40),                 -- カタログ
    kikakcd1  integer NOT NULL DEFAULT 0,
    kikakcd2  integer NOT NULL DEFAULT 0,
    kikakcd3  integer NOT NULL DEFAULT 0,
    kikakcd4  integer NOT NULL DEFAULT 0,
    kikakcd5  integer NOT NULL DEFAULT 0,
    kikakcd6  integer NOT NULL DEFAULT 0,
    class     integer NOT NULL DEFAULT 0,
    jytzm_s_date integer NOT NULL DEFAULT 0,  -- 受注明細のキー
    jytzm_tenpo  integer NOT NULL DEFAULT 0,
    jytzm_seq    integer NOT NULL DEFAULT 0,
    jytzm_gyo    integer NOT NULL DEFAULT 0
);

-- JYTZM 受注明細（UDATE <> 0 = 納品済み）
CREATE TABLE jytzm (
    kaisya    integer NOT NULL DEFAULT 0,
    s_date    integer NOT NULL DEFAULT 0,
    tenpo     integer NOT NULL DEFAULT 0,
    seq       integer NOT NULL DEFAULT 0,  -- 受注SEQ
    gyo       integer NOT NULL DEFAULT 0,
    bgyo      integer NOT NULL DEFAULT 0,
    kyaku     bigint  NOT NULL DEFAULT 0,
    tanto     bigint  NOT NULL DEFAULT 0,
    jytanto   bigint  NOT NULL DEFAULT 0,
    jan       bigint  NOT NULL DEFAULT 0,
    bumon     integer NOT NULL DEFAULT 0,
    siire     integer NOT NULL DEFAULT 0,
    maker     integer NOT NULL DEFAULT 0,
    itak      integer NOT NULL DEFAULT 0,
    kykso     integer NOT NULL DEFAULT 0,
    kykso1    integer NOT NULL DEFAULT 0,
    kyksu     integer NOT NULL DEFAULT 0,
    mkubn     integer NOT NULL DEFAULT 0,
    nkubn     integer NOT NULL DEFAULT 0,
    hkubn     integer NOT NULL DEFAULT 0,
    tkubn     integer NOT NULL DEFAULT 0,
    tokubai   integer NOT NULL DEFAULT 0,
    kisetu    integer NOT NULL DEFAULT 0,
    colono    integer NOT NULL DEFAULT 0,
    coloname  varchar(40),
    sizeno    integer NOT NULL DEFAULT 0,
    sizename  varchar(40),
    hinban    varchar(40),
    sycata_nm varchar(40),
    mix       integer NOT NULL DEFAULT 0,
    zkosin    integer NOT NULL DEFAULT 0,
    sendflag  integer NOT NULL DEFAULT 0,
    ttime     integer NOT NULL DEFAULT 0,
    utime     integer NOT NULL DEFAULT 0,
    kosu      numeric NOT NULL DEFAULT 0,  -- 受注数
    dekosu    numeric NOT NULL DEFAULT 0,  -- 納品済数
    teika     numeric NOT NULL DEFAULT 0,
    ritu      numeric NOT NULL DEFAULT 0,
    urkin     numeric NOT NULL DEFAULT 0,
    urkins    numeric NOT NULL DEFAULT 0,
    ukin      numeric NOT NULL DEFAULT 0,
    ukins     numeric NOT NULL DEFAULT 0,
    dkin      numeric NOT NULL DEFAULT 0,
    dkins     numeric NOT NULL DEFAULT 0,
    nebk      numeric NOT NULL DEFAULT 0,
    nebks     numeric NOT NULL DEFAULT 0,
    skeianbn  numeric NOT NULL DEFAULT 0,
    mixanbn   numeric NOT NULL DEFAULT 0,
    taxanbn   numeric NOT NULL DEFAULT 0,
    taxkubn   integer NOT NULL DEFAULT 0,
    taxno     integer NOT NULL DEFAULT 0,
    taxno_d   integer NOT NULL DEFAULT 0,
    taxrate   numeric NOT NULL DEFAULT 0,
    taxrate_d numeric NOT NULL DEFAULT 0,
    udate     integer NOT NULL DEFAULT 0,  -- 納品完了日
    sonota1   integer NOT NULL DEFAULT 0,  -- 納品伝票番号
    sonota2   integer NOT NULL DEFAULT 0,  -- 納品伝票の行
    deldate   integer NOT NULL DEFAULT 0,
    hendate   integer NOT NULL DEFAULT 0,
    kosdate   integer NOT NULL DEFAULT 0,
    kostime   integer NOT NULL DEFAULT 0,
    tnmtno    integer NOT NULL DEFAULT 0,
    pgmid     varchar(20)
);

-- SITZM 部門別売上集計（原価率）
CREATE TABLE sitzm (
    kaisya   integer NOT NULL DEFAULT 0,
    s_date   integer NOT NULL DEFAULT 0,
    tenpo    integer NOT NULL DEFAULT 0,
    bumon    integer NOT NULL DEFAULT 0,
    kubn     integer NOT NULL DEFAULT 0,   -- 1:売上
    mkubn    integer NOT NULL DEFAULT 0,
    bgyo     integer NOT NULL DEFAULT 0,
    tokubai  integer NOT NULL DEFAULT 0,
    dkei     numeric NOT NULL DEFAULT 0,   -- 原価計
    ukei     numeric NOT NULL DEFAULT 0,   -- 売上計
    deldate  integer NOT NULL DEFAULT 0
);

-- IDOTZ 部門移動・振替
CREATE TABLE idotz (
    kaisya   integer NOT NULL DEFAULT 0,
    s_date   integer NOT NULL DEFAULT 0,
    tenpo    integer NOT NULL DEFAULT 0,
    bumon    integer NOT NULL DEFAULT 0,
    kubn     integer NOT NULL DEFAULT 0,   -- 11:部門移動 12:振替
    mkubn    integer NOT NULL DEFAULT 0,
    bgyo     integer NOT NULL DEFAULT 0,
    dkei     numeric NOT NULL DEFAULT 0,
    ukei     numeric NOT NULL DEFAULT 0,
    deldate  integer NOT NULL DEFAULT 0
);

-- SYOHN 商品マスタ（TENPO 0 = 全店共通）
CREATE TABLE syohn (
    kaisya   integer NOT NULL DEFAULT 0,
    tenpo    integer NOT NULL DEFAULT 0,
    cd       bigint  NOT NULL DEFAULT 0,   -- JAN
    nm       varchar(60),                  -- 商品名
    tani     numeric NOT NULL DEFAULT 0,   -- 単位
    teika    numeric NOT NULL DEFAULT 0,   -- 標準売価
    bumon    integer NOT NULL DEFAULT 0,
    class    integer NOT NULL DEFAULT 0,
    siire    integer NOT NULL DEFAULT 0,
    maker    integer NOT NULL DEFAULT 0,
    itak     integer NOT NULL DEFAULT 0,
    uritax   integer NOT NULL DEFAULT 0,   -- 課税区分
    hinkubn2 integer NOT NULL DEFAULT 0,
    setkub   integer NOT NULL DEFAULT 0,   -- セット区分
    kikakcd1 integer NOT NULL DEFAULT 0,
    kikakcd2 integer NOT NULL DEFAULT 0,
    kikakcd3 integer NOT NULL DEFAULT 0,
    kikakcd4 integer NOT NULL DEFAULT 0,
    kikakcd5 integer NOT NULL DEFAULT 0,
    kikakcd6 integer NOT NULL DEFAULT 0,
    deldate  integer NOT NULL DEFAULT 0,
    -- Masters: 単価と税番号（税番号 0 = 部門の税番号）
    ukin     numeric NOT NULL DEFAULT 0,   -- 売単価（本体）
    ukins    numeric NOT NULL DEFAULT 0,   -- 売単価（税込）
    ukin_k2  numeric NOT NULL DEFAULT 0,   -- 税率切替時 売単価（本体）
    ukins_k2 numeric NOT NULL DEFAULT 0,   -- 税率切替時 売単価（税込）
    dkin     numeric NOT NULL DEFAULT 0,   -- 原単価
    dkins    numeric NOT NULL DEFAULT 0,   -- 原単価（税込）
    taxno1   integer NOT NULL DEFAULT 0,   -- 税番号1
    taxno2   integer NOT NULL DEFAULT 0    -- 税番号2（切替先、0 = なし）
);

-- BUMON 部門マスタ
CREATE TABLE bumon (
    kaisya   integer NOT NULL DEFAULT 0,
    cd       integer NOT NULL DEFAULT 0,
    nm       varchar(40),
    genkaritu numeric NOT NULL DEFAULT 0,  -- 原価率
    ikubn    integer NOT NULL DEFAULT 0,
    nkubn2   integer NOT NULL DEFAULT 0,
    uritax   integer NOT NULL DEFAULT 0,
    deldate  integer NOT NULL DEFAULT 0,
    -- Masters: 税番号
    taxno1   integer NOT NULL DEFAULT 1,   -- 税番号1
    taxno2   integer NOT NULL DEFAULT 0    -- 税番号2（切替先、0 = なし）
);

-- TENPO 店舗マスタ
CREATE TABLE tenpo (
    kaisya   integer NOT NULL DEFAULT 0,
    cd       integer NOT NULL DEFAULT 0,
    nm       varchar(40),
    deldate  integer NOT NULL DEFAULT 0
);

-- KMF 顧客マスタ（CD 顧客コード、CCD 顧客CCD）
CREATE TABLE kmf (
    kaisya   integer NOT NULL DEFAULT 0,
    cd       bigint  NOT NULL DEFAULT 0,
    ccd      bigint  NOT NULL DEFAULT 0,
    nm       varchar(60),
    zipcd    varchar(10),
    addr1    varchar(60),
    addr2    varchar(60),
    tel      varchar(20),
    skubn1   integer NOT NULL DEFAULT 0,   -- 相手先（その他名称 91）
    skubn2   integer NOT NULL DEFAULT 0,   -- 相手先（その他名称 92）
    skubn3   integer NOT NULL DEFAULT 0,   -- 相手先（その他名称 93）
    bkkubn   integer NOT NULL DEFAULT 0,   -- 掛率区分
    taxcomp  integer NOT NULL DEFAULT 0,   -- 消費税計算
    deldate  integer NOT NULL DEFAULT 0,
    -- Masters: 売掛残と更新記録（fnc顧客_変更）
    urizan   numeric NOT NULL DEFAULT 0,   -- 売掛残
    udate    integer NOT NULL DEFAULT 0,   -- 更新日
    tnmtno   integer NOT NULL DEFAULT 0,   -- 更新端末
    pgmid    varchar(20)                   -- 更新プログラム
);

-- TANTO 担当者マスタ
CREATE TABLE tanto (
    kaisya   integer NOT NULL DEFAULT 0,
    cd       bigint  NOT NULL DEFAULT 0,
    nm       varchar(40),
    deldate  integer NOT NULL DEFAULT 0,
    -- Masters: パスワード（0 = なし）と担当レベル
    password integer NOT NULL DEFAULT 0,
    kengen   integer NOT NULL DEFAULT 0
);

-- TANKA 顧客別単価マスタ
CREATE TABLE tanka (
    kaisya   integer NOT NULL DEFAULT 0,
    tenpo    integer NOT NULL DEFAULT 0,
    kyaku    bigint  NOT NULL DEFAULT 0,
    jan      bigint  NOT NULL DEFAULT 0,
    btanka1  numeric NOT NULL DEFAULT 0,   -- 売単価（本体）
    deldate  integer NOT NULL DEFAULT 0
);

-- TAXMF 消費税マスタ（CD 税番号、SDATE 適用開始日）
CREATE TABLE taxmf (
    kaisya   integer NOT NULL DEFAULT 0,
    cd       integer NOT NULL DEFAULT 0,
    sdate    integer NOT NULL DEFAULT 0,
    nm       varchar(40),
    ritu     numeric NOT NULL DEFAULT 0,   -- 税率（%）
    deldate  integer NOT NULL DEFAULT 0
);

-- SYRITU 商品掛率マスタ（MAIN = JAN、SUB = 掛率区分）
CREATE TABLE syritu (
    kaisya   integer NOT NULL DEFAULT 0,
    main     bigint  NOT NULL DEFAULT 0,
    sub      bigint  NOT NULL DEFAULT 0,
    ritu     numeric NOT NULL DEFAULT 0,
    deldate  integer NOT NULL DEFAULT 0
);

-- SETMF セット内容マスタ（CD = セットのJAN、GYO ごとに構成品）
CREATE TABLE setmf (
    kaisya   integer NOT NULL DEFAULT 0,
    tenpo    integer NOT NULL DEFAULT 0,
    cd       bigint  NOT NULL DEFAULT 0,
    gyo      integer NOT NULL DEFAULT 0,
    jan      bigint  NOT NULL DEFAULT 0,
    kosu     numeric NOT NULL DEFAULT 0,
    ukin     numeric NOT NULL DEFAULT 0,
    ukins    numeric NOT NULL DEFAULT 0,
    dkin     numeric NOT NULL DEFAULT 0,
    dkins    numeric NOT NULL DEFAULT 0,
    deldate  integer NOT NULL DEFAULT 0
);

-- SYCATA 商品カタログマスタ（カタログ番号 → JAN）
CREATE TABLE sycata (
    kaisya   integer NOT NULL DEFAULT 0,
    nm       varchar(40),                  -- カタログ番号
    jan      bigint  NOT NULL DEFAULT 0,
    deldate  integer NOT NULL DEFAULT 0
);

-- SNAME その他名称マスタ（MAIN 種類、SUB コード）
CREATE TABLE sname (
    kaisya   integer NOT NULL DEFAULT 0,
    main     integer NOT NULL DEFAULT 0,
    sub      bigint  NOT NULL DEFAULT 0,
    nm       varchar(60),
    deldate  integer NOT NULL DEFAULT 0
);

-- SYSTM システムマスタ
CREATE TABLE systm (
    kaisya   integer NOT NULL DEFAULT 0,
    hasu     integer NOT NULL DEFAULT 0,   -- 端数処理
    -- 画面の運用設定（modSub.fncInitDB）
    round_uri      integer NOT NULL DEFAULT 0,   -- 売価の端数処理
    round_gen      integer NOT NULL DEFAULT 0,   -- 原価の端数処理
    nebiki_hasu    integer NOT NULL DEFAULT 0,   -- 値引の端数処理
    genkaritu      numeric NOT NULL DEFAULT 70,  -- 原価率の初期値
    furikae        integer NOT NULL DEFAULT 0,   -- 1:原価率の計算に振替を加味する
    maxgyo         integer NOT NULL DEFAULT 99,  -- 明細の最大行数
    tenpo_lock     integer NOT NULL DEFAULT 1,   -- 1:商品は店舗0で共通
    kyaku_label_cd integer NOT NULL DEFAULT 0,   -- 顧客ラベルの先頭コード
    jan_head       integer NOT NULL DEFAULT 20,  -- 緊急登録JANの先頭
    kmf_urizan     integer NOT NULL DEFAULT 0,   -- 1:顧客の売掛残を更新する
    kmfsub         integer NOT NULL DEFAULT 0,   -- 1:顧客SUBの売上個数を更新する
    henko_pass     integer NOT NULL DEFAULT 0,   -- 1:伝票変更にパスワード
    sakujo_pass    integer NOT NULL DEFAULT 0,   -- 1:伝票削除にパスワード
    jikko_chk      integer NOT NULL DEFAULT 0,   -- 1:登録前に確認する
    update_hedda   integer NOT NULL DEFAULT 1    -- 1:変更時にヘッダーキーを変えられる
);

-- KMFSUB 顧客SUBマスタ（顧客・商品ごとの売上個数）
CREATE TABLE kmfsub (
    kaisya   integer NOT NULL DEFAULT 0,
    cd       bigint  NOT NULL DEFAULT 0,   -- 顧客コード
    jan      bigint  NOT NULL DEFAULT 0,
    value1   numeric NOT NULL DEFAULT 0,
    deldate  integer NOT NULL DEFAULT 0
);

-- ==========================================================================================
-- CommDB
-- ==========================================================================================

-- URTZSEQ 売上伝票番号の採番（会社・店舗ごと、SEQ = 最後に採った番号）
CREATE TABLE urtzseq (
    kaisya   integer NOT NULL DEFAULT 0,
    tenpo    integer NOT NULL DEFAULT 0,
    seq      integer NOT NULL DEFAULT 0,
    PRIMARY KEY (kaisya, tenpo)
);

-- ==========================================================================================
-- Masters
-- ==========================================================================================

-- KMFSOSIN 顧客送信待ち（顧客マスタ変更の店舗送信、clsKMF.Fnc送信顧客ファイル処理）
CREATE TABLE kmfsosin (
    kaisya   integer NOT NULL DEFAULT 0,
    ccd      bigint  NOT NULL DEFAULT 0,
    kubn     integer NOT NULL DEFAULT 0,   -- 処理区分 1:変更
    s_date   integer NOT NULL DEFAULT 0,
    utime    integer NOT NULL DEFAULT 0,
    tnmtno   integer NOT NULL DEFAULT 0,
    pgmid    varchar(20)
);

-- ==========================================================================================
-- Dialogs
-- ==========================================================================================

-- SYOHN: EOSコード（frmEosCode の EOSコード → JAN 変換）
ALTER TABLE syohn ADD COLUMN IF NOT EXISTS eoscd bigint NOT NULL DEFAULT 0;
-- SYSTM: 伝票変更・削除パスワード（FrmPassWard.frmPassW、0 = 未設定）
ALTER TABLE systm ADD COLUMN IF NOT EXISTS denppass integer NOT NULL DEFAULT 0;
-- URTZT: 更新日（伝票検索の追加条件 A.UDATE = 0 が売上伝票にも付く）
ALTER TABLE urtzt ADD COLUMN IF NOT EXISTS udate integer NOT NULL DEFAULT 0;
