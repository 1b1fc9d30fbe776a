-- Demo data for the stand-in database, company (kaisya) 1: fiscal year from April, closing day 20,
-- products held once for the company. 3 stores (tengyo 1-3), 5 部署 (tenpo 11 12 21 22 31),
-- 10 products, facts from 2026-09-21 to 2027-01-20 (months are the 21st to the 20th). Stock
-- snapshots (zaiko) are taken at the start of 2026-09-21 and, rolled forward from the facts, at
-- the 21st of each later month. Every value is derived from the day, the 部署 and the product.
INSERT INTO systm VALUES (1, 4, 20);

INSERT INTO sname (kaisya, main, sub, nm, value1) VALUES
    (1, 999, 40, '商品部署別管理', 0),
    (1, 51, 1, '広告宣伝費', 1),
    (1, 51, 2, '販売促進費', 1),
    (1, 51, 3, '人件費', 2),
    (1, 51, 4, '地代家賃', 3),
    (1, 51, 5, '水道光熱費', 2);
-- expense class 9 (雑費) is used in keihi but has no sname entry

INSERT INTO msg (no1, no2, msg) VALUES
    (15, 15, '該当データなし'),
    (17, 17, '入力エラーがあるか、条件が指定されていません。'),
    (20, 20, 'ＣＳＶ書込みできませんでした。'),
    (21, 21, 'キャンセルしました。'),
    (22, 22, 'ファイル名が正しくありません。'),
    (23, 23, 'ファイルが使用中です。'),
    (24, 24, '印刷中です。'),
    (25, 25, '印刷しました。'),
    (26, 26, 'ＣＳＶ書出し中です。'),
    (27, 27, 'ＣＳＶ書出しが完了しました。'),
    (28, 28, 'ＰＤＦ作成中です。'),
    (29, 29, 'ＰＤＦ書出しを開始します。'),
    (37, 37, '処理中です・・・お待ち下さい'),
    (90, 90, '画面定義ファイルが読めません。');

INSERT INTO tengyo VALUES (1, 1, '本店'), (1, 2, '駅前店'), (1, 3, '郊外店');
INSERT INTO tenpo VALUES (1, 11, '本店食品', 1), (1, 12, '本店衣料', 1), (1, 21, '駅前食品', 2),
    (1, 22, '駅前衣料', 2), (1, 31, '郊外総合', 3);
INSERT INTO bunri VALUES (1, 1, '食品'), (1, 2, '衣料'), (1, 3, '雑貨');
INSERT INTO bumon VALUES (1, 101, '菓子', 1), (1, 102, '飲料', 1), (1, 201, '婦人服', 2),
    (1, 202, '紳士服', 2), (1, 301, '日用品', 3);
INSERT INTO siire VALUES (1, 1001, '山川製菓'), (1, 1002, '海野飲料'), (1, 2001, '森衣料'), (1, 3001, '田中商事');
INSERT INTO maker VALUES (1, 1, '山川'), (1, 2, '海野'), (1, 3, 'モリ');
INSERT INTO kisetu VALUES (1, 1, '春'), (1, 2, '夏'), (1, 3, '秋'), (1, 4, '冬'), (1, 9, '通年');
INSERT INTO tanto VALUES (1, 1, '山田'), (1, 2, '佐藤'), (1, 3, '鈴木');

-- products and where they are sold (部署 11/21 食品+雑貨, 12/22 衣料, 31 all)
CREATE TEMP TABLE p (jan bigint, nm text, bunri int, bumon int, siire int, ukin numeric, dkin numeric);
INSERT INTO p VALUES
    (4901000000011, 'チョコレート', 1, 101, 1001, 200, 140),
    (4901000000028, 'ポテトチップス', 1, 101, 1001, 150, 100),
    (4901000000035, '緑茶５００ｍｌ', 1, 102, 1002, 120, 70),
    (4901000000042, '缶コーヒー', 1, 102, 1002, 130, 80),
    (4902000000010, 'ブラウス', 2, 201, 2001, 3900, 1900),
    (4902000000027, 'スカート', 2, 201, 2001, 4900, 2400),
    (4902000000034, 'ワイシャツ', 2, 202, 2001, 2900, 1500),
    (4902000000041, 'ネクタイ', 2, 202, 2001, 1980, 900),
    (4903000000019, '洗濯洗剤', 3, 301, 3001, 398, 250),
    (4903000000026, 'ティッシュ', 3, 301, 3001, 298, 180);
INSERT INTO syohn SELECT 1, 0, jan, nm, ukin, dkin FROM p;
CREATE TEMP TABLE tp AS
    SELECT t.tenpo, p.*, (p.jan % 100)::int AS k FROM p
    JOIN (VALUES (11), (12), (21), (22), (31)) t (tenpo)
      ON t.tenpo = 31 OR (t.tenpo IN (11, 21)) = (p.bunri <> 2);
CREATE TEMP TABLE d AS
    SELECT to_char(date '2026-09-21' + n, 'YYYYMMDD')::int AS hiduke, n
    FROM generate_series(0, date '2027-01-20' - date '2026-09-21') n;

INSERT INTO zaiko SELECT 20260921, tenpo, bunri, bumon, siire, jan, 30 + k % 7, (30 + k % 7) * dkin FROM tp;
-- purchases once a week, on a day of the week of its own for each 部署 and product
INSERT INTO sitzm (hiduke, tenpo, bunri, bumon, siire, jan, kosu, dkei)
    SELECT hiduke, tenpo, bunri, bumon, siire, jan, 16 + k % 5 * 2, (16 + k % 5 * 2) * dkin
    FROM d, tp WHERE (n + tenpo + k) % 7 = 0;
-- sales every day, kind 2 every fifth day
INSERT INTO urtzm SELECT hiduke, tenpo, bunri, bumon, siire, jan, CASE WHEN n % 5 = 4 THEN 2 ELSE 1 END,
    1 + (n + tenpo + k) % 3, (1 + (n + tenpo + k) % 3) * ukin, (1 + (n + tenpo + k) % 3) * dkin
    FROM d, tp;
-- transfers every tenth day: 11 -> 21 (食品, 雑貨), 31 -> 11 (食品), 22 -> 12 (衣料)
INSERT INTO idotz SELECT hiduke, x.tenpo, a.bunri, a.bumon, a.siire, a.jan, x.sg * 3, x.sg * 3 * a.dkin
    FROM d, tp a JOIN tp b ON b.jan = a.jan
    JOIN LATERAL (VALUES (a.tenpo, -1), (b.tenpo, 1)) x (tenpo, sg) ON true
    WHERE n % 10 = 3 AND (a.tenpo, b.tenpo) IN ((11, 21), (31, 11), (22, 12))
      AND NOT (a.tenpo = 31 AND a.bunri = 3);
-- loss every sixth day for one product in three, the kind going round 1, 2, 3
INSERT INTO rosu SELECT hiduke, tenpo, bunri, bumon, siire, jan, 1 + n / 6 % 3, -1, -dkin
    FROM d, tp WHERE n % 6 = 5 AND k % 3 = n % 3;
-- expenses on the 25th: classes 1-5 and 9 (no sname entry); 人件費 also on the 10th
INSERT INTO keihi SELECT hiduke, t.tenpo, c.frkubn, t.tenpo * 100 + c.frkubn * 1000
    FROM d, (VALUES (11), (12), (21), (22), (31)) t (tenpo), (VALUES (1), (2), (3), (4), (5), (9)) c (frkubn)
    WHERE hiduke % 100 = 25 OR (hiduke % 100 = 10 AND c.frkubn = 3);

-- snapshots at the 21st of each later month: the first one rolled forward through the facts
INSERT INTO zaiko SELECT s.hiduke, tenpo, bunri, bumon, siire, jan, sum(kosu), sum(dkei)
    FROM (VALUES (20261021), (20261121), (20261221), (20270121)) s (hiduke),
    (SELECT hiduke, tenpo, bunri, bumon, siire, jan, kosu, dkei FROM zaiko
     UNION ALL SELECT hiduke, tenpo, bunri, bumon, siire, jan, kosu, dkei FROM sitzm
     UNION ALL SELECT hiduke, tenpo, bunri, bumon, siire, jan, kosu, dkei FROM idotz
     UNION ALL SELECT hiduke, tenpo, bunri, bumon, siire, jan, kosu, dkei FROM rosu
     UNION ALL SELECT hiduke, tenpo, bunri, bumon, siire, jan, -kosu, -dkei FROM urtzm) m
    WHERE m.hiduke < s.hiduke
    GROUP BY s.hiduke, tenpo, bunri, bumon, siire, jan;
