''' <summary>
''' 画面の環境色
''' </summary>
Public Class EnvironmentColors

    ''' <summary>
    ''' 編集できないセルの背景色
    ''' </summary>
    Public Property NonEditCellBack As Color = SystemColors.Control

End Class
