-- Test data of MT2540 (company 1), loaded after db/schema.sql into mt2540_test.
-- Store 1 holds a set whose figures were worked out by hand (投入期間 2026/11/01-11/30, 指定日 2026/12/10);
-- stores 2 and 3 hold one product each, with other makers, suppliers, seasons, departments,
-- staff, classes, report codes and item numbers, for the filters. Store 3 also holds an older
-- colour of its product, introduced before the 投入期間, and a price change dated between the two.

INSERT INTO systm (kaisya, hasu, hajime, sime) VALUES (1, 0, 4, 31);

INSERT INTO message (cd1, cd2, msg1) VALUES
    (20, 20, 'ファイルの書込みでエラーが発生しました。'),
    (21, 21, '処理をキャンセルしました。'),
    (22, 22, 'ＣＳＶファイルが他で使用中です。閉じてから実行して下さい。'),
    (23, 23, 'ＰＤＦファイルが他で使用中です。閉じてから実行して下さい。'),
    (26, 26, 'ＣＳＶファイルを書出します。'),
    (27, 27, 'ＣＳＶ書出しが終了しました。'),
    (28, 28, 'ＰＤＦファイルを書出します。'),
    (29, 29, 'ＰＤＦファイルを作成しています。'),
    (87, 87, '該当なし'),
    (90, 90, '画面定義ファイルが読めません。');

INSERT INTO tanto (kaisya, cd, nm) VALUES (1, 1, '山田 太郎'), (1, 2, '佐藤 花子'), (1, 5, '鈴木 一郎');
INSERT INTO tenpo (kaisya, cd, nm) VALUES (1, 1, '本店'), (1, 2, '駅前店'), (1, 3, '郊外店');
INSERT INTO bumon (kaisya, cd, nm, zkubn) VALUES (1, 100, 'メンズ', 0), (1, 200, 'レディス', 0), (1, 300, 'キッズ', 0);
INSERT INTO maker (kaisya, cd, nm) VALUES (1, 10, 'サンプル商事'), (1, 20, '東洋アパレル'), (1, 30, 'みなと繊維');
INSERT INTO siire (kaisya, cd, nm) VALUES (1, 20, '中央衣料'), (1, 21, '北浜商会'), (1, 22, '南町問屋');
INSERT INTO kisetu (kaisya, cd, nm) VALUES (1, 1, '春'), (1, 3, '秋'), (1, 4, '冬');
INSERT INTO class (kaisya, cd, nm) VALUES (1, 1, 'ベーシック'), (1, 2, 'トレンド'), (1, 3, 'セール');
INSERT INTO hinban (kaisya, maker, hinban, nm) VALUES
    (1, 10, 'A100', 'Shirt'), (1, 20, 'B200', 'Border'), (1, 30, 'D400', 'Parka');
INSERT INTO sname (kaisya, main, sub, nm, value1, value2) VALUES
    (1, 8, 3, 'Red', 0, 0), (1, 8, 4, 'Blue', 0, 0), (1, 6, 2, 'M', 0, 0);

INSERT INTO syohn (kaisya, tenpo, cd, ssdate, hinban, nm, dkin, ukin, colono, sizeno,
                   maker, siire, bumon, kisetu, tanto, class, repot) VALUES
    (1, 1, 4900000000011, 20261105, 'A100', 'Tee', 600, 1000, 3, 2, 10, 20, 100, 3, 1, 1, 10),
    (1, 1, 4900000000028, 20261105, 'A100', 'Tee', 600, 1000, 4, 0, 10, 20, 100, 3, 1, 1, 10),
    (1, 2, 4900000000035, 20261110, 'B200', 'Border', 1000, 2000, 4, 2, 20, 21, 200, 4, 2, 2, 55),
    (1, 3, 4900000000042, 20261115, 'D400', 'Parka', 1500, 3000, 3, 2, 30, 22, 300, 1, 5, 3, 70),
    (1, 3, 4900000000059, 20261020, 'D400', 'Parka', 1500, 3000, 4, 2, 30, 22, 300, 1, 5, 3, 70);

INSERT INTO sitzm (kaisya, tenpo, jan, s_date, deldate, kubn, kosu, dkei, ukei, maker, siire, kisetu, bumon, hinban)
SELECT 1, v.tenpo, v.jan, v.s_date, 0, 1, v.kosu, dkin * v.kosu, ukin * v.kosu, maker, siire, kisetu, bumon, hinban
  FROM (VALUES (1, 4900000000011, 20261105, 30), (1, 4900000000011, 20261126, 5),
               (1, 4900000000011, 20261201, 3), (1, 4900000000028, 20261105, 8),
               (2, 4900000000035, 20261110, 20), (3, 4900000000042, 20261115, 10)) v (tenpo, jan, s_date, kosu)
  JOIN syohn ON syohn.kaisya = 1 AND syohn.tenpo = v.tenpo AND syohn.cd = v.jan;

INSERT INTO idotz (kaisya, tenpo, jan, s_date, deldate, kubn, kosu, dkei, ukei, maker, siire, kisetu, bumon, hinban)
VALUES (1, 1, 4900000000011, 20261208, 0, 1, 10, 6000, 10000, 10, 20, 3, 100, 'A100');

INSERT INTO urtzm (kaisya, tenpo, jan, s_date, deldate, kubn, kosu, dkei, urkei, ukei, maker, siire, kisetu, bumon, hinban)
SELECT 1, v.tenpo, v.jan, v.s_date, 0, 1, v.kosu, dkin * v.kosu, (ukin - 50) * v.kosu, ukin * v.kosu, maker, siire, kisetu, bumon, hinban
  FROM (VALUES (1, 4900000000011, 20261110, 1), (1, 4900000000011, 20261117, 2), (1, 4900000000011, 20261124, 3),
               (1, 4900000000011, 20261201, 4), (1, 4900000000011, 20261208, 5), (1, 4900000000028, 20261208, 2),
               (2, 4900000000035, 20261201, 4), (3, 4900000000042, 20261202, 3)) v (tenpo, jan, s_date, kosu)
  JOIN syohn ON syohn.kaisya = 1 AND syohn.tenpo = v.tenpo AND syohn.cd = v.jan;

INSERT INTO baihen_zaihyo (kaisya, tenpo, jan, s_date, tekiyo_flag, old_ukin, ukin)
VALUES (1, 1, 4900000000011, 20261201, 1, 1000, 800), (1, 3, 4900000000042, 20261112, 1, 3000, 2500);
