Namespace Global.Belsara.ExcelLateBinding

    ''' <summary>
    ''' Excel(CreateObject("Excel.Application") で起動したもの)のワークシートを遅延バインディングで扱います。
    ''' </summary>
    Public Class WorkSheet
        ''' <summary>
        ''' Typed as Object, so member calls are bound at run time.
        ''' </summary>
        Private ReadOnly _sheet As Object

        ''' <param name="sheet">Excel のワークシート</param>
        Public Sub New(ByVal sheet As Object)
            _sheet = sheet
        End Sub

        ''' <summary>Excel のページ設定(PageSetup)</summary>
        Public Function PageSetup() As Object
            ' Resolved at run time on the Excel object, so a wrong member name fails only when
            ' called.
            Return _sheet.PageSetup
        End Function
    End Class

End Namespace
