-- 貸出機材確認表 (LG03) の表示色 (全担当者共通、ARGB の整数)
INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, KEY_NM) VALUES
    ('01', 'LG03', '', 'ColorMitumori', '-16711681', N'見積の色'),
    ('01', 'LG03', '', 'ColorJyuYoyaku', '-744352', N'予約の色'),
    ('01', 'LG03', '', 'ColorJyuZan', '-16181', N'受注残の色'),
    ('01', 'LG03', '', 'ColorJyuSumi', '-10496', N'出荷済の色'),
    ('01', 'LG03', '', 'ColorHenSumi', '-5383962', N'返却済の色'),
    ('01', 'LG03', '', 'colorKokan', '-2252579', N'交換済の色'),
    ('01', 'LG03', '', 'ColorSyuri', '-2968436', N'修理の色')
GO
