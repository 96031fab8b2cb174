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

Public MustInherit Class PrintSheetBase
    Public Sub New(printDocument As PrintDocumentBase, pageNumber As PrintSheetBase.PageNumber)
    End Sub
    Public MustOverride ReadOnly Property BookBase As PrintDocumentBase
    Public MustOverride ReadOnly Property SheetName As String
    Public Overridable Function UpdateVirtualExcelSheet(exSheet As ExcelSheet) As Boolean
        Return Nothing
    End Function
    Public Overridable Sub UpdateWorkSheet(workSheet As WorkSheet)
    End Sub
    Protected _document As Document
    Protected Sub HeaderFooterWrite(exSheet As ExcelSheet)
    End Sub
    Protected Sub SetAssessorsInputCheck(exSheet As ExcelSheet, isChecked As Boolean)
    End Sub
    Protected Sub SetPaperSize(workSheet As WorkSheet, paperSizeName As String)
    End Sub
    Public Class PageNumber
    End Class
End Class

End Namespace
