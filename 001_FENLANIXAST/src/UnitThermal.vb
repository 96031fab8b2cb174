''' <summary>
''' 住戸 温熱環境 5-1 断熱等性能等級。このページのフォームはなく、申請時期ごとの上限等級だけを持つ。
''' </summary>
Public Class UnitThermal

    ''' <summary>
    ''' 申請時期で選べる最高等級。2022/04/01 より前は等級4、2023/04/01 より前は等級5、以降は等級7
    ''' (等級5は2022/04/01、等級6・7は2023/04/01 に創設)。
    ''' </summary>
    Public Shared Function GetMaxRank(ByVal timing As Belsara.DocumentObjects.TimingOfApplicationKeys) As Integer
        If timing < Belsara.DocumentObjects.TimingOfApplicationKeys.After220401 Then
            Return 4
        ElseIf timing < Belsara.DocumentObjects.TimingOfApplicationKeys.After230401 Then
            Return 5
        End If
        Return 7
    End Function

End Class
