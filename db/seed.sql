-- MT2540 sample data for company 1.
-- Part 1: masters. Part 2: the hand-checked set of store 1 (November 2026), whose figures were
-- worked out by hand.
-- Part 3: products introduced this month (relative to CURRENT_DATE when loaded) in stores 1-3, so
-- that the screen's defaults (投入期間 = first of this month to today, 指定日 = today) find rows.

-- 1. Masters -----------------------------------------------------------------------------------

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

INSERT INTO bumon (kaisya, cd, nm, zkubn) VALUES
    (1, 100, 'メンズ', 0), (1, 200, 'レディス', 0), (1, 300, 'キッズ', 1), (1, 900, '消耗品', 2);

INSERT INTO maker (kaisya, cd, nm) VALUES (1, 10, 'サンプル商事'), (1, 20, '東洋アパレル'), (1, 30, 'みなと繊維');

INSERT INTO siire (kaisya, cd, nm) VALUES (1, 20, '中央衣料'), (1, 21, '北浜商会'), (1, 22, '南町問屋');

INSERT INTO kisetu (kaisya, cd, nm) VALUES (1, 1, '春'), (1, 2, '夏'), (1, 3, '秋'), (1, 4, '冬');

INSERT INTO class (kaisya, cd, nm) VALUES (1, 1, 'ベーシック'), (1, 2, 'トレンド'), (1, 3, 'セール');

INSERT INTO bunri (kaisya, cd, nm) VALUES (1, 1, '衣料'), (1, 2, '服飾雑貨');

INSERT INTO hinban (kaisya, maker, hinban, nm) VALUES
    (1, 10, 'A100', 'Shirt'),
    (1, 20, 'B200', 'ボーダーＴシャツ'),
    (1, 20, 'C300', 'ニットカーディガン'),
    (1, 30, 'D400', 'キッズパーカー');          -- E500 has no entry: its name shows as 未登録

-- Colours (MAIN 8), sizes (MAIN 6), options (MAIN 999; VALUE1/VALUE2 0 = the program's defaults).
INSERT INTO sname (kaisya, main, sub, nm, value1, value2) VALUES
    (1, 8, 1, 'White', 0, 0), (1, 8, 2, 'Black', 0, 0), (1, 8, 3, 'Red', 0, 0),
    (1, 8, 4, 'Blue', 0, 0), (1, 8, 5, 'Navy', 0, 0),
    (1, 6, 1, 'S', 0, 0), (1, 6, 2, 'M', 0, 0), (1, 6, 3, 'L', 0, 0), (1, 6, 4, 'LL', 0, 0),
    (1, 999, 23, '対象商品', 0, 0),
    (1, 999, 24, '異伝票', 0, 0),
    (1, 999, 27, '記号店の全店表示', 0, 0),
    (1, 999, 40, '商品マスタ店舗固定', 0, 0),
    (1, 999, 49, 'カラー名称を商品マスタから', 0, 0),
    (1, 999, 50, 'サイズ名称を商品マスタから', 0, 0),
    (1, 999, 52, '専門店方式', 0, 0),
    (1, 999, 65, '値引端数処理', 0, 0),
    (1, 999, 68, 'クリックの検索方法', 0, 0),
    (1, 999, 97, '部門拡張区分２を除く', 0, 0),
    (1, 999, 302, '端数処理(原価・売価)', 0, 0);

-- 2. The hand-checked set of store 1: 投入期間 2026/11/01-11/30, 指定日 2026/12/10 ----------------

INSERT INTO syohn (kaisya, tenpo, cd, ssdate, hinban, nm, dkin, ukin, colono, sizeno,
                   maker, siire, bumon, kisetu, tanto, class, repot) VALUES
    (1, 1, 4900000000011, 20261105, 'A100', 'Tee', 600, 1000, 3, 2, 10, 20, 100, 3, 1, 1, 1),
    (1, 1, 4900000000028, 20261105, 'A100', 'Tee', 600, 1000, 4, 0, 10, 20, 100, 3, 1, 1, 1);

INSERT INTO sitzm (kaisya, tenpo, jan, s_date, deldate, kubn, kosu, dkei, ukei, maker, siire, kisetu, bumon, hinban)
SELECT 1, 1, jan, s_date, 0, 1, kosu, 600 * kosu, 1000 * kosu, 10, 20, 3, 100, 'A100'
  FROM (VALUES (4900000000011, 20261105, 30), (4900000000011, 20261126, 5),
               (4900000000011, 20261201, 3), (4900000000028, 20261105, 8)) v (jan, s_date, kosu);

INSERT INTO idotz (kaisya, tenpo, jan, s_date, deldate, kubn, kosu, dkei, ukei, maker, siire, kisetu, bumon, hinban)
VALUES (1, 1, 4900000000011, 20261208, 0, 1, 10, 6000, 10000, 10, 20, 3, 100, 'A100');

INSERT INTO urtzm (kaisya, tenpo, jan, s_date, deldate, kubn, kosu, dkei, urkei, ukei, maker, siire, kisetu, bumon, hinban)
SELECT 1, 1, jan, s_date, 0, 1, kosu, 600 * kosu, 950 * kosu, 1000 * kosu, 10, 20, 3, 100, 'A100'
  FROM (VALUES (4900000000011, 20261110, 1), (4900000000011, 20261117, 2), (4900000000011, 20261124, 3),
               (4900000000011, 20261201, 4), (4900000000011, 20261208, 5),
               (4900000000028, 20261208, 2)) v (jan, s_date, kosu);

INSERT INTO baihen_zaihyo (kaisya, tenpo, jan, s_date, tekiyo_flag, old_ukin, ukin)
VALUES (1, 1, 4900000000011, 20261201, 1, 1000, 800);

-- 3. This month's products: introduced on the first of the current month or a few days later
--    (never after today), with purchases, sales, a transfer, price changes and a stocktake. ----

CREATE TEMPORARY TABLE prd AS
SELECT v.*, to_char(least(date_trunc('month', current_date)::date + v.k, current_date), 'YYYYMMDD')::numeric AS ssdate
  FROM (VALUES
    (4901234500011, 'B200', 'ボーダーＴシャツ',   1200, 2900, 5, 2, 20, 21, 100, 4, 1, 1, 1, 0),
    (4901234500028, 'B200', 'ボーダーＴシャツ',   1200, 2900, 5, 3, 20, 21, 100, 4, 1, 1, 1, 0),
    (4901234500035, 'C300', 'ニットカーディガン', 2500, 5900, 1, 2, 20, 21, 200, 4, 2, 2, 2, 2),
    (4901234500042, 'C300', 'ニットカーディガン', 2500, 5900, 2, 2, 20, 21, 200, 4, 2, 2, 2, 2),
    (4901234500059, 'D400', 'キッズパーカー',     1500, 3500, 3, 1, 30, 22, 300, 4, 5, 3, 3, 5),
    (4901234500066, 'E500', 'マフラー',            800, 1900, 4, 0, 30, 22, 200, 4, 5, 2, 2, 7)
  ) v (jan, hinban, nm, dkin, ukin, colono, sizeno, maker, siire, bumon, kisetu, tanto, class, repot, k);

-- Every product in every store (the store lock is off: one product row per store).
CREATE TEMPORARY TABLE ps AS
SELECT p.*, t.cd AS tenpo, to_date(p.ssdate, 'YYYYMMDD') AS d0 FROM prd p, tenpo t WHERE t.kaisya = 1;

INSERT INTO syohn (kaisya, tenpo, cd, ssdate, hinban, nm, dkin, ukin, color, ssize, colono, sizeno,
                   maker, siire, bumon, kisetu, tanto, class, repot)
SELECT 1, tenpo, jan, ssdate, hinban, nm, dkin, ukin,
       (SELECT s.nm FROM sname s WHERE s.kaisya = 1 AND s.main = 8 AND s.sub = ps.colono),
       (SELECT s.nm FROM sname s WHERE s.kaisya = 1 AND s.main = 6 AND s.sub = ps.sizeno),
       colono, sizeno, maker, siire, bumon, kisetu, tanto, class, repot
  FROM ps;

-- Purchases: a first delivery on the introduction day (store 1 gets most), repeats every week.
INSERT INTO sitzm (kaisya, tenpo, jan, s_date, deldate, kubn, kosu, dkei, ukei, maker, siire, kisetu, bumon, hinban)
SELECT 1, tenpo, jan, to_char(d, 'YYYYMMDD')::numeric, 0, 1, q, dkin * q, ukin * q, maker, siire, kisetu, bumon, hinban
  FROM (SELECT ps.*, d0 AS d, 30 - 6 * tenpo AS q FROM ps
        UNION ALL
        SELECT ps.*, g.d::date, 6 FROM ps, generate_series(ps.d0 + 7, current_date, interval '7 days') g (d)) x;

-- Sales: every other day from the introduction day up to today, one or two pieces, 5% off.
INSERT INTO urtzm (kaisya, tenpo, jan, s_date, deldate, kubn, kosu, dkei, urkei, ukei, maker, siire, kisetu, bumon, hinban)
SELECT 1, tenpo, jan, to_char(d, 'YYYYMMDD')::numeric, 0, 1, q, dkin * q, round(ukin * q * 0.95), ukin * q,
       maker, siire, kisetu, bumon, hinban
  FROM (SELECT ps.*, g.d::date AS d, 1 + ((g.d::date - d0) / 2 + tenpo + (jan % 10)::int) % 2 AS q
          FROM ps, generate_series(ps.d0, current_date, interval '1 day') g (d)
         WHERE ((g.d::date - d0) + tenpo) % 2 = 0) x;

-- A transfer of two pieces of each product from store 1 to store 3, three days after introduction.
INSERT INTO idotz (kaisya, tenpo, jan, s_date, deldate, kubn, kosu, dkei, ukei, maker, siire, kisetu, bumon, hinban)
SELECT 1, tenpo, jan, to_char(d0 + 3, 'YYYYMMDD')::numeric, 0, 1, q, dkin * q, ukin * q, maker, siire, kisetu, bumon, hinban
  FROM (SELECT ps.*, CASE tenpo WHEN 1 THEN -2 ELSE 2 END AS q FROM ps WHERE tenpo IN (1, 3)) x
 WHERE d0 + 3 <= current_date;

-- The cardigans are marked down from 5900 to 4900 five days after introduction.
INSERT INTO baihen_zaihyo (kaisya, tenpo, jan, s_date, tekiyo_flag, old_ukin, ukin)
SELECT 1, tenpo, jan, to_char(d0 + 5, 'YYYYMMDD')::numeric, 1, ukin, 4900
  FROM ps WHERE hinban = 'C300' AND d0 + 5 <= current_date;

-- Store 2 counts its stock on the 10th (when that is past): the balance of every product of the
-- store on that day, one piece short of the book stock of the T-shirts.
INSERT INTO tanri (kaisya, cd, tan_date, deldate)
SELECT 1, 2, to_char(date_trunc('month', current_date)::date + 9, 'YYYYMMDD')::numeric, 0
 WHERE date_trunc('month', current_date)::date + 9 < current_date;

INSERT INTO zaitz (kaisya, tenpo, jan, s_date, deldate, takosu, tadkei, taukei, kisetu, bumon, hinban)
SELECT 1, 2, ps.jan, t.tan_date, 0, q, ps.dkin * q, ps.ukin * q, ps.kisetu, ps.bumon, ps.hinban
  FROM tanri t, ps,
       LATERAL (SELECT coalesce((SELECT sum(kosu) FROM sitzm s WHERE s.tenpo = 2 AND s.jan = ps.jan AND s.s_date <= t.tan_date), 0)
                     + coalesce((SELECT sum(kosu) FROM idotz s WHERE s.tenpo = 2 AND s.jan = ps.jan AND s.s_date <= t.tan_date), 0)
                     - coalesce((SELECT sum(kosu) FROM urtzm s WHERE s.tenpo = 2 AND s.jan = ps.jan AND s.s_date <= t.tan_date), 0)
                     - CASE ps.hinban WHEN 'B200' THEN 1 ELSE 0 END AS q) z
 WHERE t.kaisya = 1 AND t.cd = 2 AND ps.tenpo = 2;

DROP TABLE ps, prd;
