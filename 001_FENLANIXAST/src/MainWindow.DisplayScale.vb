' Holds one display scale factor shared by all MainWindow instances and exposes it read-only; it
' starts at zero.
Option Explicit On
Option Strict On
Option Infer Off

Imports Belsara.Utilitys

Partial Public Class MainWindow
    Inherits System.Windows.Forms.Form

#Region "--Class Property--"

    ''' <summary>
    ''' Only code inside MainWindow can assign this, because the public property has no setter.
    ''' </summary>
    Private Shared _mainDisplayScaleFactor As UInt32 = 0
    Public Shared ReadOnly Property MainDisplayScaleFactor() As UInt32
        Get
            Return _mainDisplayScaleFactor
        End Get
    End Property

#End Region

End Class
