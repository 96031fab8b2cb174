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

Public Enum FENLANIXAppliedTimingKeys
    平成27年12月1日
    平成26年10月1日以降
    平成25年10月1日以降
    平成25年4月1日以降__平成25年基準改正
End Enum

End Namespace
