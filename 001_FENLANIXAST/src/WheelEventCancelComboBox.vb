''' <summary>
''' マウスホイールで選択が変わらないコンボボックス（ページのスクロール中に値が変わらないように）
''' </summary>
Public Class WheelEventCancelComboBox
    Inherits ComboBox

    Private Const WM_MOUSEWHEEL As Integer = &H20A

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Returning before the base procedure drops the wheel message, so the selection never
        ' moves.
        If m.Msg = WM_MOUSEWHEEL Then Return
        MyBase.WndProc(m)
    End Sub

End Class
