Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Namespace Global.Belsara.VirtualExcel

Public Class ExcelSheet
    Public Sub SetValue(cellKey As Integer, value As Object)
    End Sub
    Public Sub SetValue(cellKey As Integer, rowOffset As Integer, columnOffset As Integer, value As Object)
    End Sub
    Public Sub SetValueByAddress(row As Integer, column As Integer, value As Object)
    End Sub
    Public Function GetRow(cellKey As Integer) As Integer
        Return Nothing
    End Function
    Public Function GetCol(cellKey As Integer) As Integer
        Return Nothing
    End Function
    Public ReadOnly Property PageRows As Integer
        Get
            Return Nothing
        End Get
    End Property
    Public Sub AddPage()
    End Sub
    Public ReadOnly Property XlBook As ExcelCreator.XlsxCreator
        Get
            Return Nothing
        End Get
    End Property
End Class

End Namespace
