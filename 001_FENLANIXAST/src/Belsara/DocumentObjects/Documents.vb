Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Namespace Global.Belsara.DocumentObjects

Public Class Documents
    Public Property ActiveItem As Document
    Public Function Add() As Document
        Return Nothing
    End Function
    Public Event ItemAdded As EventHandler
    Public Event FileAccessHistryChanged As EventHandler
    Public Event ActiveItemChanged As EventHandler
End Class

End Namespace
