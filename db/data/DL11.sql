-- 納品書 (DL11) の共有設定 (全担当者共通): 印字区分、登録番号の印字、WebReport 対象
INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, KEY_NM) VALUES
    ('01', 'DL11', '', 'SUR_INJI_DEC_ZERO', '2', N'数量・小数点以下0の印字'),
    ('01', 'DL11', '', 'TANKA_INJI_DEC_ZERO', '2', N'単価・小数点以下0の印字'),
    ('01', 'DL11', '', 'INJI_KUBUN_KISAI', '1', N'課税区分を記載する'),
    ('01', 'DL11', '', 'INJI_TAXINVOICE_NO', '1', N'登録番号を印字する'),
    ('01', 'DL11', '', 'WrOn_Nouhin', '0', N'WebReport対象 納品書'),
    ('01', 'DL11', '', 'WrOn_NouhinHikae', '0', N'WebReport対象 納品書(控)'),
    ('01', 'DL11', '', 'WrOn_Seikyu', '0', N'WebReport対象 請求書'),
    ('01', 'DL11', '', 'WrOn_2ren', '0', N'WebReport対象 2連'),
    ('01', 'DL11', '', 'WrOn_Nouhin_Sd', '0', N'即伝時WebReport対象 納品書'),
    ('01', 'DL11', '', 'WrOn_NouhinHikae_Sd', '0', N'即伝時WebReport対象 納品書(控)'),
    ('01', 'DL11', '', 'WrOn_Seikyu_Sd', '0', N'即伝時WebReport対象 請求書'),
    ('01', 'DL11', '', 'WrOn_2ren_Sd', '0', N'即伝時WebReport対象 2連')
GO
