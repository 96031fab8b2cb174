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

Public Enum TimingOfApplicationType
    長期優良住宅建築等計画の認定後
    長期優良住宅建築等計画の認定後_施行規則改正_平成28年9月30日未満の計画
End Enum
