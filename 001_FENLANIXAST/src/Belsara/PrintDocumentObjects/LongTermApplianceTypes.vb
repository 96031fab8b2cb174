Namespace Global.Belsara.PrintDocumentObjects

    ''' <summary>
    ''' 長期優良住宅建築等計画の認定申請書の様式（値は様式の番号で、認定申請書の様式として保存されます）
    ''' </summary>
    Public Enum LongTermApplianceTypes
        ''' <summary>第一号様式</summary>
        No1 = 1
        ''' <summary>第四号様式（区分所有住宅の管理者等の決定の予定時期、認定管理計画の有無を含む）</summary>
        No4 = 4
    End Enum

End Namespace
