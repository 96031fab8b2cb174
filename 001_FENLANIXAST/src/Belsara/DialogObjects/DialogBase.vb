Imports FENLANIX.AST

Namespace Global.Belsara.DialogObjects

    ''' <summary>
    ''' プログラムのダイアログの基底クラス。Root を持ち、大きさをプログラムの設定に残します。
    ''' </summary>
    Public Class DialogBase
        Inherits Form

        ''' <summary>
        ''' Set only by the Root constructor. It stays Nothing when the designer constructor is
        ''' used.
        ''' </summary>
        Private _root As Root

        ''' <summary>デザイナ用</summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal root As Root)
            _root = root
        End Sub

        Protected ReadOnly Property Root As Root
            Get
                Return _root
            End Get
        End Property

        ''' <summary>
        ''' InitializeComponent の後に呼びます。前回閉じたときの大きさで開き、閉じるときに大きさを残します。
        ''' </summary>
        Protected Sub InitializeForm()
            ' Reads the stored size before the handler is attached, so the size is written back
            ' only when the form closes.
            Me.Size = _root.AppConfig.GetFormSize(Me)
            ' Saves the bounds after every close, whatever the reason or DialogResult.
            AddHandler Me.FormClosed, Sub() _root.AppConfig.SetFormBounds(Me)
        End Sub

        ''' <summary>
        ''' DialogResult を持つボタンで閉じるときは、Windows と同じく CloseReason を None にします
        ''' （Mono は UserClosing を渡すので、閉じるボタン・Alt+F4 と区別できなくなるため）。
        ''' </summary>
        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            ' The event passes through unchanged unless a DialogResult button closed the form
            ' while the reason still says UserClosing.
            If Me.DialogResult = DialogResult.None OrElse e.CloseReason <> CloseReason.UserClosing Then
                MyBase.OnFormClosing(e)
                Return
            End If
            ' New args are built because CloseReason cannot be changed on the existing ones.
            ' Cancel is copied in and then back out, so handlers in the base or in subclasses can
            ' still stop the close.
            Dim args As New FormClosingEventArgs(CloseReason.None, e.Cancel)
            MyBase.OnFormClosing(args)
            e.Cancel = args.Cancel
        End Sub

    End Class

End Namespace
