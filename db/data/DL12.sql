-- 返却書 (DL12) の共有設定 (全担当者共通): 案内文、小数点以下0の印字、販売品単価の印字
INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, KEY_NM) VALUES
    ('01', 'DL12', '', 'ANNAI', N'', N'案内文'),
    ('01', 'DL12', '', 'SUR_INJI_DEC_ZERO', '2', N'数量・小数点以下0の印字'),
    ('01', 'DL12', '', 'TANKA_INJI_DEC_ZERO', '2', N'単価・小数点以下0の印字'),
    ('01', 'DL12', '', 'INJI_HANBAI_TANKA', '1', N'販売品単価を印字する')
GO
