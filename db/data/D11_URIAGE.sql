-- 売上入力 (D11) が使う行: 売上の採番、売上の伝区、D11 の表示設定、共通の運用設定と最小限のマスタ
-- 共通の行は他の画面の行と重ならないよう、無い時だけ入れる

-- 採番 (伝票分類 5:売上)
INSERT INTO C10_SAIBAN (KAISYA_CD, DEN_BUNRUI, SAIBANHOU, DATA_NO, DEN_NO, MIN_NO, MAX_NO)
SELECT '01', '5', 1, 0, 0, 1, 999999999 WHERE NOT EXISTS (SELECT 1 FROM C10_SAIBAN WHERE KAISYA_CD = '01' AND DEN_BUNRUI = '5')
GO
-- 伝区 (伝票分類 5:売上)
INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, DEN_BNR_CD, SUR_FUGO, TANKA_FUGO, KNG_FUGO, ZAIK_FUGO, ZEIDEN_FL, SIYO_KBN) VALUES
    ('01', '510', N'掛売上', '5', 1, 1, 1, -1, 0, 1),
    ('01', '511', N'掛返品', '5', -1, 1, -1, 1, 0, 1),
    ('01', '512', N'掛値引', '5', 0, 0, -1, 0, 0, 1),
    ('01', '520', N'現金売上', '5', 1, 1, 1, -1, 0, 1),
    ('01', '521', N'現金返品', '5', -1, 1, -1, 1, 0, 1),
    ('01', '522', N'現金値引', '5', 0, 0, -1, 0, 0, 1),
    ('01', '590', N'摘要', '5', 0, 0, 0, 0, 0, 1),
    ('01', '961', N'消費税', '5', 0, 0, 1, 0, 1, 1),
    ('01', '971', N'現金消費税', '5', 0, 0, 1, 0, 1, 1)
GO
-- D11 の表示設定 (全担当者共通 9999)
INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, KEY_NM) VALUES
    ('01', 'D11', '9999', 'Hyoji_SimeType', '1', N'集計単位'),
    ('01', 'D11', '9999', 'Hyoji_Gotantou', '1', N'御担当者'),
    ('01', 'D11', '9999', 'Hyoji_Kenmei', '1', N'件名'),
    ('01', 'D11', '9999', 'Hyoji_TokskTno', '1', N'得意先TNo'),
    ('01', 'D11', '9999', 'Hyoji_Tekiyou', '1', N'摘要'),
    ('01', 'D11', '9999', 'Hyoji_Memo', '1', N'メモ'),
    ('01', 'D11', '9999', 'Hyoji_Genka', '1', N'原価'),
    ('01', 'D11', '9999', 'Hyoji_Kirikae', '1', N'月極切替日・応当日'),
    ('01', 'D11', '9999', 'Hyoji_KihonKin', '1', N'基本料金額'),
    ('01', 'D11', '9999', 'Hyoji_Hosyo', '1', N'補償料'),
    ('01', 'D11', '9999', 'Hyoji_Odometer', '1', N'距離'),
    ('01', 'D11', '9999', 'Hyoji_Sirsk', '1', N'仕入先')
GO
-- 共通の運用設定: 消費税行の行番号の始まり、消費税の商品コード
INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, KEY_NM)
SELECT '01', '', '', 'TAX_LAST_LINE_NO', '900', N'消費税行の行番号' WHERE NOT EXISTS (SELECT 1 FROM C15_UNYO WHERE KAISYA_CD = '01' AND PG_ID = '' AND TAN_CD = '' AND UNYO_KEY = 'TAX_LAST_LINE_NO')
GO
INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, KEY_NM)
SELECT '01', '', '', 'ZEI_CD', 'ZEI', N'消費税の商品コード' WHERE NOT EXISTS (SELECT 1 FROM C15_UNYO WHERE KAISYA_CD = '01' AND PG_ID = '' AND TAN_CD = '' AND UNYO_KEY = 'ZEI_CD')
GO
-- 課税区分 (売上)
INSERT INTO M01_KAZEI_HD (KAZEI, KAZEI_RM, SIYO_KBN, ZEIBUN, ZEIRIT_KBN)
SELECT '11', N'課税', 1, 1, 0 WHERE NOT EXISTS (SELECT 1 FROM M01_KAZEI_HD WHERE KAZEI = '11')
GO
INSERT INTO M01_KAZEI_BD (KAZEI, TEKIYO_YMD, ZEIRIT)
SELECT '11', '20191001', 10 WHERE NOT EXISTS (SELECT 1 FROM M01_KAZEI_BD WHERE KAZEI = '11')
GO
-- 配達区分・品種・単位・倉庫
INSERT INTO M37_HAIHEN (KAISYA_CD, HAIHEN_FL, HAIHEN_CD, HAIHEN_NM)
SELECT '01', 0, '1000', N'配達' WHERE NOT EXISTS (SELECT 1 FROM M37_HAIHEN WHERE KAISYA_CD = '01' AND HAIHEN_FL = 0)
GO
INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_NM, HIN_SYU_RM, SIYO_KBN)
SELECT '01', '001', 1, N'販売', N'販売', 1 WHERE NOT EXISTS (SELECT 1 FROM M62_HIN_SYU WHERE KAISYA_CD = '01' AND HIN_SYU_CD = '001')
GO
INSERT INTO M38_TANI (KAISYA_CD, TANI_CD, TANI_NM)
SELECT '01', '01', N'個' WHERE NOT EXISTS (SELECT 1 FROM M38_TANI WHERE KAISYA_CD = '01' AND TANI_CD = '01')
GO
INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM)
SELECT '01', '01', N'本社倉庫' WHERE NOT EXISTS (SELECT 1 FROM M50_SOUKO WHERE KAISYA_CD = '01' AND SOUKO_CD = '01')
GO
