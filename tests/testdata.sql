-- Test data: company 1 with two stores and two suppliers; company 2 only to be left out.
INSERT INTO systm VALUES (1, '株式会社テスト商事', '100-0001', '東京都千代田区本町1-1', 'テストビル3F', '03-1111-2222', '03-1111-3333', 0, 4, 20),
                         (2, '別会社', '', '', '', '', '', 0, 4, 0);
INSERT INTO sname VALUES (1, 999, 40, '商品店舗ロック', 0);
INSERT INTO tenpo VALUES (1, 1, '本店', '東京都中央区本店町1-2', '本店ビル1F', '03-2222-0001', '03-2222-0002'),
                         (1, 2, '駅前店', '横浜市西区駅前2-3', '', '045-333-0001', '045-333-0002'),
                         (2, 1, '別会社店', '', '', '', '');
INSERT INTO siire VALUES (1, 10, '丸一食品', '大阪市北区丸一町5-6', '丸一ビル', '06-4444-0001', '06-4444-0002'),
                         (1, 20, '山田水産', '札幌市中央区海岸1-1', '', '011-555-0001', '011-555-0002');
INSERT INTO maker VALUES (1, 100, '日本製菓'), (1, 200, '北海缶詰');
INSERT INTO tanto VALUES (1, 1, '佐藤　一郎'), (1, 2, '鈴木　花子');
INSERT INTO bumon VALUES (1, 1, '食品部'), (1, 2, '鮮魚部');
INSERT INTO syohn VALUES (1, 0, 4901234567890, 'チョコレート'), (1, 0, 4901234567891, 'クッキー'), (1, 0, 4909876543210, 'さけ缶');
-- Slip 1001: store 1, supplier 10; line 2 is not in the product master, line 3 has tax category 0.
INSERT INTO hacyu (kaisya, denp, gyo, s_date, tenpo, kubn, siire, ndate, tanto, maker, bumon, jan, kosu, ukin, dkin, ukins, dkins, taxkubn, memo1, hinban, color_nm, size_nm) VALUES
 (1, 1001, 1, 20261201, 1, 0, 10, 20261205, 1, 100, 1, 4901234567890, 3, 200, 120, 216, 130, 1, '午前着', 'A-1', '赤', 'S'),
 (1, 1001, 2, 20261201, 1, 0, 10, 20261205, 1, 100, 1, 4900000000000, 2, 500, 300, 540, 324, 1, '', 'A-2', '青', 'M'),
 (1, 1001, 3, 20261201, 1, 0, 10, 20261205, 1, 100, 1, 4901234567891, 5, 150, 100, 999, 999, 0, '', 'A-3', '白', 'L'),
 (1, 1002, 1, 20261202, 1, 0, 20, 20261206, 2, 200, 2, 4909876543210, 4, 300, 250, 324, 270, 1, '冷凍', 'B-1', '', ''),
 (1, 2002, 1, 20261203, 2, 1, 20, 20261210, 2, 200, 2, 4909876543210, 1, 300, 250, 324, 270, 1, '特売分', '', '', ''),
 (2, 1001, 1, 20261201, 1, 0, 10, 20261205, 1, 100, 1, 4901234567890, 9, 1, 1, 1, 1, 1, '', '', '', '');
-- Slip 2001: store 2, supplier 10, eighteen lines: two full pages of the nine-line layout.
INSERT INTO hacyu (kaisya, denp, gyo, s_date, tenpo, kubn, siire, ndate, tanto, maker, bumon, jan, kosu, ukin, dkin, ukins, dkins, taxkubn)
 SELECT 1, 2001, g, 20261204, 2, 0, 10, 20261208, 1, 100, 1, 4901234567891, g, 150, 100, 162, 108, 1 FROM generate_series(1, 18) g;
