''' <summary>
''' 長期使用構造等のページの基本クラス
''' </summary>
Public Class LongTermWorkPageFormBase
    Inherits WorkPageFormBase

    Public Sub New(ByVal root As Root, ByVal containerKeyValue As WorkPageContainerKeys)
        ' Adds nothing and passes both arguments straight to the base page constructor.
        MyBase.New(root, containerKeyValue)
    End Sub

End Class
