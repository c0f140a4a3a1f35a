Partial Class SortForm
    Inherits System.Windows.Forms.Form

    'フォームは dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SortByName As System.Windows.Forms.RadioButton
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents SortByShuffle As System.Windows.Forms.RadioButton
    Friend WithEvents Execute As System.Windows.Forms.Button
    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SortByName = New System.Windows.Forms.RadioButton
        Me.SortByShuffle = New System.Windows.Forms.RadioButton
        Me.Execute = New System.Windows.Forms.Button
        Me.Cancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'SortByName
        '
        Me.SortByName.Location = New System.Drawing.Point(16, 16)
        Me.SortByName.Name = "SortByName"
        Me.SortByName.Size = New System.Drawing.Size(104, 16)
        Me.SortByName.TabIndex = 0
        Me.SortByName.Text = "名前順にソート"
        '
        'SortByShuffle
        '
        Me.SortByShuffle.Location = New System.Drawing.Point(16, 48)
        Me.SortByShuffle.Name = "SortByShuffle"
        Me.SortByShuffle.Size = New System.Drawing.Size(104, 16)
        Me.SortByShuffle.TabIndex = 1
        Me.SortByShuffle.Text = "順番をシャッフル"
        '
        'Execute
        '
        Me.Execute.Location = New System.Drawing.Point(128, 16)
        Me.Execute.Name = "Execute"
        Me.Execute.Size = New System.Drawing.Size(64, 24)
        Me.Execute.TabIndex = 2
        Me.Execute.Text = "実行"
        '
        'Cancel
        '
        Me.Cancel.Location = New System.Drawing.Point(128, 48)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(64, 24)
        Me.Cancel.TabIndex = 3
        Me.Cancel.Text = "キャンセル"
        '
        'SortForm
        '
        Me.AcceptButton = Me.Execute
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(200, 80)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.Execute)
        Me.Controls.Add(Me.SortByShuffle)
        Me.Controls.Add(Me.SortByName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SortForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TrayMusic"
        Me.ResumeLayout(False)

    End Sub

End Class
