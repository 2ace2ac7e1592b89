-- MT0742 のデータベース定義 (PostgreSQL: 元のオラクルの代わり)
-- 各マスタは会社(KAISYA)ごと。サンプルのマスタデータは入れない。

CREATE TABLE MSG (
  MSGNO    integer PRIMARY KEY,
  MSG      varchar(200) NOT NULL
);

CREATE TABLE SYSTM (
  KAISYA   integer PRIMARY KEY,
  HASU     integer NOT NULL DEFAULT 0,     -- 端数処理 0:切捨 1:四捨五入 2:切上
  TADENGYO integer NOT NULL DEFAULT 0      -- 伝票の行数 (0 は 100)
);

CREATE TABLE TENPO (
  KAISYA   integer NOT NULL,
  CD       integer NOT NULL,
  NAME     varchar(40) NOT NULL DEFAULT '',
  PRIMARY KEY (KAISYA, CD)
);

CREATE TABLE BUMON (
  KAISYA   integer NOT NULL,
  CD       integer NOT NULL,
  NAME     varchar(40) NOT NULL DEFAULT '',
  SIRTAX   integer NOT NULL DEFAULT 0,     -- 仕入税区分
  TAXNO    integer NOT NULL DEFAULT 1,     -- 税番号 (TAXMF)
  PRIMARY KEY (KAISYA, CD)
);

CREATE TABLE MAKER (
  KAISYA   integer NOT NULL,
  CD       integer NOT NULL,
  NAME     varchar(40) NOT NULL DEFAULT '',
  PRIMARY KEY (KAISYA, CD)
);

CREATE TABLE CLASSMF (
  KAISYA   integer NOT NULL,
  CD       integer NOT NULL,
  NAME     varchar(40) NOT NULL DEFAULT '',
  PRIMARY KEY (KAISYA, CD)
);

CREATE TABLE SIIRE (
  KAISYA   integer NOT NULL,
  CD       integer NOT NULL,
  NAME     varchar(40) NOT NULL DEFAULT '',
  SOUGAKU  integer NOT NULL DEFAULT 0,     -- 0:税抜 1:税込
  PRIMARY KEY (KAISYA, CD)
);

CREATE TABLE HINBAN (
  KAISYA   integer NOT NULL,
  MAKER    integer NOT NULL,
  HINBAN   varchar(20) NOT NULL,
  NAME     varchar(40) NOT NULL DEFAULT '',
  PRIMARY KEY (KAISYA, MAKER, HINBAN)
);

CREATE TABLE TANTO (
  KAISYA   integer NOT NULL,
  CD       bigint  NOT NULL,
  NAME     varchar(40) NOT NULL DEFAULT '',
  PASSWORD integer NOT NULL DEFAULT 0,     -- 0 はパスワードなし
  LEVEL    integer NOT NULL DEFAULT 0,
  PRIMARY KEY (KAISYA, CD)
);

CREATE TABLE SNAME (
  KAISYA   integer NOT NULL,
  MAIN     integer NOT NULL,               -- 3:季節 6:サイズ 8:カラー
  SUB      integer NOT NULL,
  NAME     varchar(40) NOT NULL DEFAULT '',
  PRIMARY KEY (KAISYA, MAIN, SUB)
);

CREATE TABLE TAXMF (
  KAISYA   integer NOT NULL,
  CD       integer NOT NULL,
  ZDATE    integer NOT NULL DEFAULT 0,     -- 税率切替日 (yyyyMMdd)
  RITU1    numeric(5,2) NOT NULL DEFAULT 0,
  RITU2    numeric(5,2) NOT NULL DEFAULT 0,
  PRIMARY KEY (KAISYA, CD)
);

CREATE TABLE SYOHN (
  KAISYA   integer NOT NULL,
  TENPO    integer NOT NULL,               -- 0 は共通
  CD       bigint  NOT NULL,               -- JAN
  NAME     varchar(40) NOT NULL DEFAULT '',
  SIIRE    integer NOT NULL DEFAULT 0,
  TANTO    bigint  NOT NULL DEFAULT 0,
  MAKER    integer NOT NULL DEFAULT 0,
  BUMON    integer NOT NULL DEFAULT 0,
  ITAK     integer NOT NULL DEFAULT 0,
  HINBAN   varchar(20) NOT NULL DEFAULT '',
  COLONO   integer NOT NULL DEFAULT 0,
  SIZENO   integer NOT NULL DEFAULT 0,
  KISETU   integer NOT NULL DEFAULT 0,
  COLOR    varchar(20) NOT NULL DEFAULT '',
  SSIZE    varchar(20) NOT NULL DEFAULT '',
  URITAX   integer NOT NULL DEFAULT 0,
  DKIN     numeric(12,2) NOT NULL DEFAULT 0,
  DKINS    numeric(12,2) NOT NULL DEFAULT 0,
  UKIN     numeric(12,2) NOT NULL DEFAULT 0,
  UKINS    numeric(12,2) NOT NULL DEFAULT 0,
  PRIMARY KEY (KAISYA, TENPO, CD)
);

-- 棚卸伝票 (キー: 会社・店舗・発注No・伝票No・区分・SEQ、明細: LINENO)
CREATE TABLE TNATZ (
  KAISYA   integer NOT NULL,
  TENPO    integer NOT NULL,
  HTNO     integer NOT NULL,
  DENP     integer NOT NULL,
  KUBN     integer NOT NULL,
  SEQ      integer NOT NULL,
  LINENO   integer NOT NULL,
  GYO      integer NOT NULL DEFAULT 0,
  SDATE    integer NOT NULL DEFAULT 0,
  STIME    integer NOT NULL DEFAULT 0,
  TANA     integer NOT NULL DEFAULT 0,
  TANTO    bigint  NOT NULL DEFAULT 0,
  SIIRE    integer NOT NULL DEFAULT 0,
  MAKER    integer NOT NULL DEFAULT 0,
  BUMON    integer NOT NULL DEFAULT 0,
  JAN      bigint  NOT NULL DEFAULT 0,
  ITAK     integer NOT NULL DEFAULT 0,
  TAXKUBN  integer NOT NULL DEFAULT 0,
  KOSU     numeric(12,2) NOT NULL DEFAULT 0,
  DKIN     numeric(12,2) NOT NULL DEFAULT 0,
  DKINS    numeric(12,2) NOT NULL DEFAULT 0,
  UKIN     numeric(12,2) NOT NULL DEFAULT 0,
  UKINS    numeric(12,2) NOT NULL DEFAULT 0,
  DKEI     numeric(14,2) NOT NULL DEFAULT 0,
  DKEIS    numeric(14,2) NOT NULL DEFAULT 0,
  UKEI     numeric(14,2) NOT NULL DEFAULT 0,
  UKEIS    numeric(14,2) NOT NULL DEFAULT 0,
  SKUBN    integer NOT NULL DEFAULT 0,
  HINBAN   varchar(20) NOT NULL DEFAULT '',
  COLONO   integer NOT NULL DEFAULT 0,
  SIZENO   integer NOT NULL DEFAULT 0,
  KISETU   integer NOT NULL DEFAULT 0,
  COLONAME varchar(20) NOT NULL DEFAULT '',
  SIZENAME varchar(20) NOT NULL DEFAULT '',
  TNAERR   integer NOT NULL DEFAULT 0,
  INTANTO  bigint  NOT NULL DEFAULT 0,     -- 入力担当者
  PGMID    varchar(10) NOT NULL DEFAULT '',
  TNMTNO   integer NOT NULL DEFAULT 0,     -- 端末
  PRIMARY KEY (KAISYA, TENPO, HTNO, DENP, KUBN, SEQ, LINENO)
);
