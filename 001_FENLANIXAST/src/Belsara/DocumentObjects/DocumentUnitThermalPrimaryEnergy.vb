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

Public Class DocumentUnitThermalPrimaryEnergy
    Inherits GroupDocumentBase
    Public ReadOnly Default Property Item(key As DescriptionGroupKeys) As Dictionary(Of DescriptionItemKeys, Object)
        Get
            Return Nothing
        End Get
    End Property
    Public Property PrintingFlg As Boolean
End Class

End Namespace
