<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class startscreen
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ServerButton = New System.Windows.Forms.Button()
        Me.TeamButton = New System.Windows.Forms.Button()
        Me.TabloButton = New System.Windows.Forms.Button()
        Me.DictorButton = New System.Windows.Forms.Button()
        Me.SpiritButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ServerButton
        '
        Me.ServerButton.Location = New System.Drawing.Point(12, 12)
        Me.ServerButton.Name = "ServerButton"
        Me.ServerButton.Size = New System.Drawing.Size(260, 40)
        Me.ServerButton.Text = "Сервер игры"
        '
        'TeamButton
        '
        Me.TeamButton.Location = New System.Drawing.Point(12, 58)
        Me.TeamButton.Name = "TeamButton"
        Me.TeamButton.Size = New System.Drawing.Size(260, 40)
        Me.TeamButton.Text = "Команда"
        '
        'TabloButton
        '
        Me.TabloButton.Location = New System.Drawing.Point(12, 104)
        Me.TabloButton.Name = "TabloButton"
        Me.TabloButton.Size = New System.Drawing.Size(260, 40)
        Me.TabloButton.Text = "Табло"
        '
        'DictorButton
        '
        Me.DictorButton.Location = New System.Drawing.Point(12, 150)
        Me.DictorButton.Name = "DictorButton"
        Me.DictorButton.Size = New System.Drawing.Size(260, 40)
        Me.DictorButton.Text = "Ведущий"
        '
        'SpiritButton
        '
        Me.SpiritButton.Location = New System.Drawing.Point(12, 196)
        Me.SpiritButton.Name = "SpiritButton"
        Me.SpiritButton.Size = New System.Drawing.Size(260, 40)
        Me.SpiritButton.Text = "Спирит (голос)"
        '
        'startscreen
        '
        Me.ClientSize = New System.Drawing.Size(284, 248)
        Me.Controls.Add(Me.ServerButton)
        Me.Controls.Add(Me.TeamButton)
        Me.Controls.Add(Me.TabloButton)
        Me.Controls.Add(Me.DictorButton)
        Me.Controls.Add(Me.SpiritButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "startscreen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Интеллект+"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ServerButton As System.Windows.Forms.Button
    Friend WithEvents TeamButton As System.Windows.Forms.Button
    Friend WithEvents TabloButton As System.Windows.Forms.Button
    Friend WithEvents DictorButton As System.Windows.Forms.Button
    Friend WithEvents SpiritButton As System.Windows.Forms.Button
End Class
