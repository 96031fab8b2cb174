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

Public Enum DocumentApplicationChangeOutlineKeys
    住戸範囲区分
    交付番号下開始
    交付年月日
    交付者
    交付者代表
    変更概要区分
    交付番号上
    交付番号下終了
    交付番号区分
    変更住戸数
End Enum

End Namespace
