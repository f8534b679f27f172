-- Stand-in server data for the start command: demo rows for company 1 (loaded after src/DB/schema.sql).

-- ==========================================================================================
-- H0501YS: company 1, store 1, staff 1, customer groups, department, products, customer, tax
-- ==========================================================================================

-- 店舗
INSERT INTO tenpo (kaisya, cd, nm) VALUES (1, 1, '本店');

-- 担当者
INSERT INTO tanto (kaisya, cd, nm) VALUES (1, 1, '山田 太郎');

-- 客層（その他名称 MAIN 20）・掛率区分（MAIN 40）
INSERT INTO sname (kaisya, main, sub, nm) VALUES
    (1, 20, 1, '一般'),
    (1, 20, 2, '法人'),
    (1, 20, 3, '学校'),
    (1, 40, 1, '掛率Ａ');

-- 部門
INSERT INTO bumon (kaisya, cd, nm, genkaritu, uritax) VALUES (1, 10, '食品', 70, 0);
INSERT INTO bumon (kaisya, cd, nm, genkaritu, uritax) VALUES (1, 20, '文具', 60, 0);

-- 商品（店舗 0 = 全店共通）
INSERT INTO syohn (kaisya, tenpo, cd, nm, tani, teika, bumon, uritax) VALUES
    (1, 0, 4901234567894, '緑茶 500ml', 1, 150, 10, 0),
    (1, 0, 4901234567801, 'ボールペン 黒', 1, 120, 20, 0);

-- 顧客
INSERT INTO kmf (kaisya, cd, ccd, nm, zipcd, addr1, addr2, tel) VALUES
    (1, 1001, 1001, '株式会社サンプル商事', '100-0001', '東京都千代田区', '1-1-1', '03-0000-0001');

-- 消費税（1: 標準 10%、2: 軽減 8%）
INSERT INTO taxmf (kaisya, cd, sdate, nm, ritu) VALUES
    (1, 1, 20191001, '標準', 10),
    (1, 2, 20191001, '軽減', 8);

-- システム（端数処理 0）
INSERT INTO systm (kaisya, hasu) VALUES (1, 0);

-- ==========================================================================================
-- Masters: prices (customer price, product rate by customer class, product master), taxes by
-- department, set, catalog, customers, staff with password, other names
-- ==========================================================================================

-- 部門：食品は軽減（F10 で標準へ切替）、商品券は非課税
UPDATE bumon SET taxno1 = 2, taxno2 = 1 WHERE kaisya = 1 AND cd = 10;
INSERT INTO bumon (kaisya, cd, nm, genkaritu, uritax, nkubn2, taxno1) VALUES (1, 30, '商品券', 100, 2, 1, 1);

-- 商品の単価（税番号 0 = 部門の税番号）。税込は端数切捨て
UPDATE syohn SET ukin = 120, ukins = 129, ukin_k2 = 120, ukins_k2 = 132, dkin = 80, dkins = 86
 WHERE kaisya = 1 AND cd = 4901234567894;
UPDATE syohn SET ukin = 100, ukins = 110, ukin_k2 = 100, ukins_k2 = 110, dkin = 60, dkins = 66
 WHERE kaisya = 1 AND cd = 4901234567801;
INSERT INTO syohn (kaisya, tenpo, cd, nm, tani, teika, bumon, uritax, setkub, ukin, ukins, ukin_k2, ukins_k2, dkin, dkins, deldate) VALUES
    (1, 0, 4901234567818, 'ノート A4（税込）', 1, 300, 20, 1, 0, 250, 275, 250, 275, 150, 165, 0),
    (1, 0, 4901234567825, '文具セット',        1, 500, 20, 0, 1, 400, 440, 400, 440, 270, 297, 0),
    (1, 0, 4901234567849, '菓子詰合せ',        1, 1000, 10, 9, 0, 800, 864, 800, 880, 500, 540, 0),
    (1, 0, 4901234567856, '商品券 1000円',     1, 1000, 30, 2, 0, 1000, 1000, 1000, 1000, 1000, 1000, 0),
    (1, 0, 4901234567832, '廃番品',            1, 100, 20, 0, 0, 80, 88, 80, 88, 50, 55, 20240101);

-- セット内容：文具セット = ノート A4 ×1 ＋ ボールペン 黒 ×2
INSERT INTO setmf (kaisya, tenpo, cd, gyo, jan, kosu, ukin, ukins, dkin, dkins) VALUES
    (1, 0, 4901234567825, 1, 4901234567818, 1, 250, 275, 150, 165),
    (1, 0, 4901234567825, 2, 4901234567801, 2, 100, 110, 60, 66);

-- 顧客：1001 は単価マスタあり、1002 は掛率区分 1（四捨五入）、1003 は削除済み
UPDATE kmf SET skubn1 = 1, skubn2 = 1, skubn3 = 1 WHERE kaisya = 1 AND ccd = 1001;
INSERT INTO kmf (kaisya, cd, ccd, nm, zipcd, addr1, addr2, tel, skubn1, bkkubn, taxcomp, deldate) VALUES
    (1, 1002, 1002, '鈴木商事', '100-0002', '東京都千代田区', '2-2-2', '03-0000-0002', 2, 1, 1, 0),
    (1, 1003, 1003, '旧取引先', '100-0003', '東京都千代田区', '3-3-3', '03-0000-0003', 0, 0, 0, 20240101);

-- 顧客別単価：1001 の緑茶は 110（本体）
INSERT INTO tanka (kaisya, tenpo, kyaku, jan, btanka1) VALUES (1, 1, 1001, 4901234567894, 110);

-- 商品掛率：掛率区分 1 は 緑茶 80%、ノート 90%
INSERT INTO syritu (kaisya, main, sub, ritu) VALUES (1, 4901234567894, 1, 80), (1, 4901234567818, 1, 90);

-- カタログ：C-100 は 1 品、C-200 は 2 品（選択）
INSERT INTO sycata (kaisya, nm, jan) VALUES
    (1, 'C-100', 4901234567818), (1, 'C-200', 4901234567894), (1, 'C-200', 4901234567801);

-- 担当者：1 はパスワードなし、2 はパスワード 1234
UPDATE tanto SET kengen = 1 WHERE kaisya = 1 AND cd = 1;
INSERT INTO tanto (kaisya, cd, nm, password, kengen) VALUES (1, 2, '管理 花子', 1234, 9);

-- その他名称：相手先 1～3（91～93）
INSERT INTO sname (kaisya, main, sub, nm) VALUES
    (1, 91, 1, '都内'), (1, 91, 2, '近県'), (1, 92, 1, '小売'), (1, 93, 1, 'Ａランク');

-- ==========================================================================================
-- Dialogs: slip change/delete password, EOS codes
-- ==========================================================================================

-- 伝票変更・削除パスワード 9999
UPDATE systm SET denppass = 9999 WHERE kaisya = 1;

-- EOSコード：1001 は緑茶だけ、2000 はノートとボールペン（選択）
UPDATE syohn SET eoscd = 1001 WHERE kaisya = 1 AND cd = 4901234567894;
UPDATE syohn SET eoscd = 2000 WHERE kaisya = 1 AND cd IN (4901234567818, 4901234567801);
