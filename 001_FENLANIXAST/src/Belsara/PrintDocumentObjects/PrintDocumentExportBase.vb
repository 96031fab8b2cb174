Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Namespace Global.Belsara.PrintDocumentObjects

Public Class PrintDocumentExportBase
    Inherits PrintDocumentBase
End Class

End Namespace
