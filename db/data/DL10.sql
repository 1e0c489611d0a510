-- 貸渡書 (DL10) の共有設定 (全担当者共通): 案内文、数量・単価の小数点以下0の印字、包装(販売品)の印刷
INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, KEY_NM) VALUES
    ('01', 'DL10', '', 'ANNAI', N'', N'案内文'),
    ('01', 'DL10', '', 'SUR_INJI_DEC_ZERO', '0', N'数量・小数点以下0の印字'),
    ('01', 'DL10', '', 'TANKA_INJI_DEC_ZERO', '0', N'単価・小数点以下0の印字'),
    ('01', 'DL10', '', 'HANBAI_INJI', '-1', N'包装を印刷する')
GO
