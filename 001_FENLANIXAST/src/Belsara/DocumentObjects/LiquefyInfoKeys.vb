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

Public Enum LiquefyInfoKeys
    [None]
    情報あり
    情報なし
    情報不明
End Enum

End Namespace
