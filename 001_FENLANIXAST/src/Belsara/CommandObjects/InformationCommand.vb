Imports FENLANIX.AST

Namespace Global.Belsara.CommandObjects

''' <summary>
''' ヘルプ・情報・オプションのコマンド。ヘルプは、表示中の画面に SetHelpTopic で登録されたトピックを
''' HelpIndexForm に一覧します（フォーカスのあるコントロールのトピックが先頭）。ホームページのアドレス・
''' 修正履歴・オプションの設定はこのプログラムにないので、そのことを表示します。
''' </summary>
Public Class InformationCommand
    Inherits Command

    Public Enum Kinds
        Help
        HomePage
        UpdateHistory
        About
        OptionCom
    End Enum

    Private _kind As Kinds

    Public Sub New(ByVal root As Root, ByVal kind As Kinds)
        MyBase.New(root)
        _kind = kind
    End Sub

    Public Overrides Sub Click()
        ' Form.ActiveForm is Nothing when the application is not in the foreground, and the main
        ' window is then used as owner.
        Dim window As Form = If(Form.ActiveForm, _root.MainWindow)
        ' Used only by the UpdateHistory and About messages.
        Dim version As String = Application.ProductName & " (ver." & Application.ProductVersion & ")"
        Select Case _kind
            Case Kinds.Help
                Dim focused As Control = window
                ' Follows ActiveControl down through nested containers to the innermost focused
                ' control. It stops at a control that is not a ContainerControl or has no active
                ' control.
                Do While TypeOf focused Is ContainerControl AndAlso DirectCast(focused, ContainerControl).ActiveControl IsNot Nothing
                    focused = DirectCast(focused, ContainerControl).ActiveControl
                Loop
                Dim topics As New List(Of HelpTopicIDs)
                ' The focused control's topic is added first so that it heads the list.
                topics.Add(_root.GetHelpTopic(focused))
                AddHelpTopics(window, topics)
                Using form As New HelpIndexForm
                    ' Distinct keeps the first occurrence of each topic in order, so the focused
                    ' topic stays first even if the tree walk adds it again.
                    For Each topic As HelpTopicIDs In topics.Distinct()
                        form.AddItem(topic, "")
                    Next
                    form.ShowDialog(window)
                End Using
            Case Kinds.HomePage
                MessageBox.Show(window, "ホームページのアドレスは、このプログラムに登録されていません。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case Kinds.UpdateHistory
                MessageBox.Show(window, version & " の修正履歴は、このプログラムに含まれていません。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case Kinds.About
                MessageBox.Show(window, version, "バージョン情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case Kinds.OptionCom
                MessageBox.Show(window, "設定できるオプションはありません。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select
    End Sub

    ''' <summary>
    ''' 表示されているコントロールのヘルプトピックを順に加えます。
    ''' </summary>
    Private Sub AddHelpTopics(ByVal parent As Control, ByVal topics As List(Of HelpTopicIDs))
        ' The parent's topic is added before its children's, and the parent is added whatever its
        ' visibility. Invisible children are skipped together with their whole subtrees.
        topics.Add(_root.GetHelpTopic(parent))
        For Each child As Control In parent.Controls
            If child.Visible Then
                AddHelpTopics(child, topics)
            End If
        Next
    End Sub

End Class

End Namespace
