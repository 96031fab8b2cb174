Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Namespace Global.Belsara.ExcelLateBinding

Public Class PageSetup
    Public Property Zoom As Object
    Public Property FitToPagesWide As Object
    Public Property FitToPagesTall As Object
End Class

End Namespace
