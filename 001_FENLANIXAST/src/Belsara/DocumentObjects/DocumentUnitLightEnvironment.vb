Imports FENLANIX.AST

Namespace Global.Belsara.DocumentObjects

''' <summary>
''' Only the page key differs from the other unit pages; grouping comes from GroupDocumentBase.
''' </summary>
Public Class DocumentUnitLightEnvironment
    Inherits GroupDocumentBase

    Public Sub New(document As Document)
        MyBase.New(document, WorkPageKeys.住戸_光視環境)
    End Sub
End Class

End Namespace
