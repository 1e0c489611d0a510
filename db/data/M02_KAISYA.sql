-- 会社
INSERT INTO M02_KAISYA (KAISYA_CD, KAISYA_NM, KAISYA_RM) VALUES
    ('01', N'株式会社サンプルレンタル', N'サンプルレンタル')
GO
