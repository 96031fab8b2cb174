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

Public Enum DocumentLongTermApplicationKeys
    認定申請書の様式
    申請日
    宛名
    申請者住所1
    申請者住所2
    申請者会社名
    申請者氏名
    確認の特例
    法律の適用
    建築後の維持保全1
    建築後の維持保全2
    建築後の維持保全3
    建築後の維持保全4
    建築資金計画1
    建築資金計画2
    建築資金計画3
    維持保全資金計画1
    維持保全資金計画2
    維持保全資金計画3
    工事の着手予定年月日
    工事の完了予定年月日
    マンションの管理の適正化
    管理者等の決定の予定時期
    申請者2住所1
    申請者2住所2
    申請者2氏名1
    申請者2氏名2
    申請者3住所1
    申請者3住所2
    申請者3氏名1
    申請者3氏名2
    申請者4住所1
    申請者4住所2
    申請者4氏名1
    申請者4氏名2
    申請者5住所1
    申請者5住所2
    申請者5氏名1
    申請者5氏名2
    申請者6住所1
    申請者6住所2
    申請者6氏名1
    申請者6氏名2
    委任先会社名1
    委任先会社名2
    委任先氏名
    委任先住所1
    委任先住所2
    委任日
    委任元住所1
    委任元住所2
    委任元氏名1
    委任元氏名2
End Enum

End Namespace
