Imports FENLANIX.AST

Namespace Global.Belsara.DocumentObjects

Public Class DocumentUnitThermalPrimaryEnergy
    Inherits GroupDocumentBase

    ''' <summary>
    ''' PrintingFlg is not written by ProjectFile.ToBytes, which saves only a page's data,
    ''' descriptions and groups.
    ''' </summary>
    Public Sub New(document As Document)
        MyBase.New(document, WorkPageKeys.住戸_温熱環境_一次エネ)
    End Sub

    ''' <summary>印刷中であることを示します。</summary>
    Public Property PrintingFlg As Boolean
End Class

End Namespace
