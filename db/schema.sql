-- PostgreSQL schema that stands in for the Oracle server SK5012 reads.
-- Dates are yyyymmdd integers. Load with: psql -d sk5012 -f db/schema.sql
SET client_min_messages = warning;
DROP TABLE IF EXISTS tenpo, bunri, bumon, tanto, siire, maker, sname, systm, msg,
    syohn, tanakan, tanakan_sub, zaiko, uriage CASCADE;
DROP SEQUENCE IF EXISTS print_seq;

CREATE TABLE tenpo (kaisya integer, cd integer, name varchar(40), grup integer, PRIMARY KEY (kaisya, cd));
CREATE TABLE bunri (kaisya integer, cd integer, name varchar(40), PRIMARY KEY (kaisya, cd));
CREATE TABLE bumon (kaisya integer, cd integer, name varchar(40), bunri integer, PRIMARY KEY (kaisya, cd));
CREATE TABLE tanto (kaisya integer, cd integer, name varchar(40), PRIMARY KEY (kaisya, cd));
CREATE TABLE siire (kaisya integer, cd integer, name varchar(40), PRIMARY KEY (kaisya, cd));
CREATE TABLE maker (kaisya integer, cd integer, name varchar(40), PRIMARY KEY (kaisya, cd));
-- main 30: division names (sub = tenpo.grup); main 19: season names (sub = syohn.kisetu)
CREATE TABLE sname (kaisya integer, main integer, sub integer, nm varchar(40), PRIMARY KEY (kaisya, main, sub));
-- hajime: fiscal start month; sime: closing day
CREATE TABLE systm (kaisya integer PRIMARY KEY, hajime integer, sime integer);
CREATE TABLE msg (no integer PRIMARY KEY, msg1 varchar(80));

CREATE TABLE syohn (kaisya integer, jan bigint, name varchar(40), bunri integer, bumon integer,
    kisetu integer, siire integer, maker integer, daibunri integer, class integer, tokui integer,
    tanto integer, itaku integer, report integer, regi integer, hinban varchar(15), color integer,
    size integer, PRIMARY KEY (kaisya, jan));
-- when each item was put in (投入) at a store
CREATE TABLE tanakan (kaisya integer, tenpo integer, jan bigint, kisetu integer, ssdate integer);
-- the put-in work set of one terminal (wtenpo, tnmtno)
CREATE TABLE tanakan_sub (kaisya integer, wtenpo integer, tnmtno integer, tenpo integer, jan bigint);
-- stock movements at retail (ukei) and cost (dkei); koumoku is the 取得 item they count under
CREATE TABLE zaiko (kaisya integer, tenpo integer, jan bigint, sdate integer, koumoku integer,
    ukei numeric(15), dkei numeric(15));
CREATE TABLE uriage (kaisya integer, tenpo integer, jan bigint, sdate integer, urkei numeric(15));

CREATE SEQUENCE print_seq MINVALUE 1 MAXVALUE 999 CYCLE;

INSERT INTO msg VALUES
 (15, '該当するデータがありません。'),
 (17, '入力内容に誤りがあります。確認してください。'),
 (20, 'ファイル名が正しくないか、書き込めません。'),
 (21, 'キャンセルされました。'),
 (22, '同じ名前のＣＳＶファイルがあり、上書きできません。'),
 (23, '同じ名前のＰＤＦファイルがあり、上書きできません。'),
 (26, 'ＣＳＶファイルを書き出しています。'),
 (27, 'ＣＳＶファイルの書き出しが終わりました。'),
 (28, 'ＰＤＦファイルを作成します。'),
 (29, 'ＰＤＦファイルを作成しています。'),
 (37, '集計しています。しばらくお待ちください。'),
 (87, '名称未登録'),
 (90, '画面定義ファイルを読み込めませんでした。');

INSERT INTO systm VALUES (1, 4, 31);
