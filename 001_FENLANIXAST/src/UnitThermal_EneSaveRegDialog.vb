Imports System.ComponentModel
Imports Belsara.DocumentObjects
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Public Class UnitThermal_EneSaveRegDialog
    Inherits Belsara.DialogObjects.DialogBase
    Public Sub New(root As Root)
    End Sub
    Public ReadOnly Property GetKey As EnergySavingRegionType.Keys
        Get
            Return Nothing
        End Get
    End Property
End Class
