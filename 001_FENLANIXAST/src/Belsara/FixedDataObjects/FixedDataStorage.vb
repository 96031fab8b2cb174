Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.DocumentObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects
Imports GrapeCity.Win.ElTabelleSheet

Namespace Global.Belsara.FixedDataObjects

Public Class FixedDataStorage
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
    Public ReadOnly Property EnergySavingRegionSheet As Sheet
        Get
            Return Nothing
        End Get
    End Property
End Class

End Namespace
