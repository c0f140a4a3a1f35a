''' <summary>
''' Applies the sort chosen by its option buttons to MainForm and then hides itself; every exit path
''' re-enables MainForm.
''' </summary>
Public Class SortForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    Private Sub Execute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Execute.Click
        ' When neither option is checked, no sort runs, but MainForm is still re-enabled.
        If (SortByName.Checked = True) Then
            MainForm.SortByName()
        ElseIf (SortByShuffle.Checked = True) Then
            MainForm.SortByShuffle()
        End If
        MainForm.Enabled = True
        Me.Visible = False
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel.Click
        MainForm.Enabled = True
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Covers closing from the title bar, where neither button handler runs.
    ''' </summary>
    Private Sub SortForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        MainForm.Enabled = True
    End Sub
End Class
