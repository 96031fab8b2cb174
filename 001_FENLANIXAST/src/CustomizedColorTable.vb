''' <summary>
''' コンテナのツールバーとページメニューの色。背景はグラデーションのない単色です。
''' </summary>
Public Class CustomizedColorTable
    Inherits ProfessionalColorTable

    ''' <summary>
    ''' All three gradient stops return the same system color, so the toolbar background paints as
    ''' one flat color with no gradient.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripGradientBegin As Color
        Get
            Return SystemColors.Control
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientMiddle As Color
        Get
            Return SystemColors.Control
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientEnd As Color
        Get
            Return SystemColors.Control
        End Get
    End Property

End Class
