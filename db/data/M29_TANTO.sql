-- 担当者 (9999 は全プログラムを使えるシステム管理者、役職 9: 他事業所のデータも操作できる)
INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM, SIYO_KBN, YAKU_KBN) VALUES
    ('01', '9999', N'システム管理者', N'管理者', 1, 9)
GO
