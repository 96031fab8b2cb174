''' <summary>
''' 住戸構成図の階です。
''' </summary>
Public Class DiagramFloor
    Public Property Text As String = ""
End Class
