Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors.Design
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win

Partial Public Class FRM_F32_001
    Inherits MiteRio.FRM_COM01_001

#Region "バックグラウンドワーカー完了時のイベント"

    '完了したことを親フォームに伝えるイベントを定義

    '上記イベントを発生させるためのメソッド
    Public Sub RaiseEvent_AfterBgwKick()
        '完了したことを親フォームに通知する(このイベントが発生したことが親に通知されるのでイベント・ハンドラで処理を行う)
        RaiseEvent AfterBgwKick(Me)
    End Sub

#End Region

End Class
