-- 出荷指示書 (DL06) の共有設定 (全担当者共通): 数量の小数点以下0の印字 (0:右詰 1:0を印字 2:ｽﾍﾟｰｽ埋め)
INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, KEY_NM) VALUES
    ('01', 'DL06', '', 'SUR_INJI_DEC_ZERO', '0', N'数量・小数点以下0の印字')
GO
