-- Test data for tests/: company 1 with fiscal start April and closing day 20; stock snapshot on
-- 2026/11/21 and the movements of the closing month 2026/11/21-2026/12/20 and after.
TRUNCATE systm, sname, msg, tengyo, tenpo, bunri, bumon, siire, maker, kisetu, tanto, syohn,
         zaiko, sitzm, idotz, urtzm, rosu, keihi;
INSERT INTO systm VALUES (1, 4, 20);
INSERT INTO msg (no1, no2, msg) SELECT n, n, 'MSG' || n FROM unnest(ARRAY[15,17,20,21,22,23,24,25,26,27,28,29,37,90]) n;
INSERT INTO sname (kaisya, main, sub, nm, value1) VALUES (1, 999, 40, '商品店舗別', 0),
  (1, 51, 1, '広告費', 1), (1, 51, 2, '事務費', 2), (1, 51, 3, '家賃', 3);
INSERT INTO tengyo VALUES (1, 1, '本店'), (1, 2, '駅前店');
INSERT INTO tenpo VALUES (1, 11, '本店食品', 1), (1, 12, '本店衣料', 1), (1, 21, '駅前食品', 2);
INSERT INTO bunri VALUES (1, 1, '食品'), (1, 2, '衣料');
INSERT INTO bumon VALUES (1, 101, '菓子', 1), (1, 102, '飲料', 1), (1, 201, '紳士', 2);
INSERT INTO siire VALUES (1, 5001, '東京食品'), (1, 5002, '大阪衣料');
INSERT INTO tanto VALUES (1, 1, '山田'), (1, 42, '鈴木');
-- 4900000000042 is sold but missing from the product master
INSERT INTO syohn VALUES (1, 0, 4900000000011, 'チョコ', 150, 100), (1, 0, 4900000000028, 'お茶', 120, 80),
  (1, 0, 4900000000035, 'シャツ', 3000, 1800);
INSERT INTO zaiko VALUES (20261121, 11, 1, 101, 5001, 4900000000011, 100, 10000),
  (20261121, 11, 1, 102, 5001, 4900000000028, 50, 4000), (20261121, 12, 2, 201, 5002, 4900000000035, 20, 36000),
  (20261121, 21, 1, 101, 5001, 4900000000011, 30, 3000);
INSERT INTO sitzm (hiduke, tenpo, bunri, bumon, siire, jan, kosu, dkei) VALUES
  (20261125, 11, 1, 101, 5001, 4900000000011, 40, 4000), (20261201, 21, 1, 101, 5001, 4900000000011, 10, 1000),
  (20261210, 12, 2, 201, 5002, 4900000000035, 5, 9000), (20261225, 11, 1, 101, 5001, 4900000000011, 8, 800),
  (20300125, 11, 1, 101, 5001, 4900000000011, 1000, 100000); -- units in the thousands, apart from the other periods
INSERT INTO idotz VALUES (20261205, 11, 1, 101, 5001, 4900000000011, -10, -1000),
  (20261205, 21, 1, 101, 5001, 4900000000011, 10, 1000);
INSERT INTO urtzm VALUES (20261130, 11, 1, 101, 5001, 4900000000011, 1, 60, 9000, 6000),
  (20261215, 11, 1, 102, 5001, 4900000000028, 2, 10, 1200, 800), (20261212, 12, 2, 201, 5002, 4900000000035, 1, 3, 9000, 5400),
  (20261202, 21, 1, 102, 5001, 4900000000042, 1, 2, 300, 200), (20261222, 11, 1, 101, 5001, 4900000000011, 1, 5, 750, 500);
INSERT INTO rosu VALUES (20261203, 11, 1, 101, 5001, 4900000000011, 2, -2, -200);
-- expense class 9 has no SNAME entry
INSERT INTO keihi VALUES (20261125, 11, 1, 500), (20261125, 11, 2, 300), (20261125, 12, 3, 700), (20261125, 11, 9, 999);
