Imports FENLANIX.AST

Namespace Global.Belsara.DocumentObjects

Public Class DocumentUnitRenewal
    Inherits GroupDocumentBase

    Public Sub New(document As Document)
        ' Group handling, reads and writes all come from GroupDocumentBase; only the page key is
        ' specific.
        MyBase.New(document, WorkPageKeys.住戸_更新対策)
    End Sub
End Class

End Namespace
