Namespace Global.Belsara.DocumentObjects

''' <summary>
''' Adds no members to DocumentBase. Document registers one instance under the name
''' ApplicationConstructionOutline.
''' </summary>
Public Class DocumentApplicationConstructionOutline
    Inherits DocumentBase

    Public Sub New(document As Document)
        MyBase.New(document)
    End Sub
End Class

End Namespace
