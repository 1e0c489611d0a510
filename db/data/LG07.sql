-- 貸出照会 (LG07) の表示色 (全担当者共通、ARGB の整数)
INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, KEY_NM) VALUES
    ('01', 'LG07', '', 'ColorMitumori', '-16744448', N'見積の色'),
    ('01', 'LG07', '', 'ColorYoyaku', '-8388480', N'予約の色'),
    ('01', 'LG07', '', 'ColorJyuZan', '-16777216', N'受注残の色'),
    ('01', 'LG07', '', 'ColorKasi', '-16776961', N'貸中の色'),
    ('01', 'LG07', '', 'ColorSumi', '-65536', N'返済の色')
GO
