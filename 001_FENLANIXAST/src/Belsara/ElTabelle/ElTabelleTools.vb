Namespace Global.Belsara.ElTabelle

    ''' <summary>
    ''' ElTabelle のセルを扱う共通処理
    ''' </summary>
    Public Class ElTabelleTools

        ''' <summary>
        ''' チェックボックスセルのチェック状態を設定する
        ''' </summary>
        Public Shared Sub SetCellCheckBoxValue(ByVal cell As GrapeCity.Win.ElTabelleSheet.Cell, ByVal value As Boolean)
            ' Stores a Boolean, which GetCellCheckBoxStatus parses back through ToString.
            cell.Value = value
        End Sub

        ''' <summary>
        ''' チェックボックスセルのチェック状態を取得する（未設定はチェックなし）
        ''' </summary>
        Public Shared Function GetCellCheckBoxStatus(ByVal cell As GrapeCity.Win.ElTabelleSheet.Cell) As Boolean
            Dim status As Boolean = False
            ' Nothing and unparsable values count as unchecked. True gives "True" and parses; 1
            ' gives "1", fails and yields False.
            Return cell.Value IsNot Nothing AndAlso Boolean.TryParse(cell.Value.ToString(), status) AndAlso status
        End Function

    End Class

End Namespace
