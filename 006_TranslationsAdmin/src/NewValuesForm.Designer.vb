<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewValuesForm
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelInfo = New System.Windows.Forms.Label()
        Me.LblValue1 = New System.Windows.Forms.Label()
        Me.LblValue2 = New System.Windows.Forms.Label()
        Me.TBoxValue1 = New System.Windows.Forms.TextBox()
        Me.TBoxValue2 = New System.Windows.Forms.TextBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelInfo
        '
        Me.LabelInfo.Location = New System.Drawing.Point(12, 9)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(360, 30)
        Me.LabelInfo.Text = "LabelInfo"
        '
        'LblValue1
        '
        Me.LblValue1.Location = New System.Drawing.Point(12, 48)
        Me.LblValue1.Name = "LblValue1"
        Me.LblValue1.Size = New System.Drawing.Size(120, 20)
        Me.LblValue1.Text = "Wert 1"
        '
        'TBoxValue1
        '
        Me.TBoxValue1.Location = New System.Drawing.Point(138, 45)
        Me.TBoxValue1.Name = "TBoxValue1"
        Me.TBoxValue1.Size = New System.Drawing.Size(234, 20)
        Me.TBoxValue1.TabIndex = 0
        '
        'LblValue2
        '
        Me.LblValue2.Location = New System.Drawing.Point(12, 78)
        Me.LblValue2.Name = "LblValue2"
        Me.LblValue2.Size = New System.Drawing.Size(120, 20)
        Me.LblValue2.Text = "Wert 2"
        '
        'TBoxValue2
        '
        Me.TBoxValue2.Location = New System.Drawing.Point(138, 75)
        Me.TBoxValue2.Name = "TBoxValue2"
        Me.TBoxValue2.Size = New System.Drawing.Size(234, 20)
        Me.TBoxValue2.TabIndex = 1
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(216, 110)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 2
        Me.BtnOK.Text = "OK"
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(297, 110)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Text = "Abbrechen"
        '
        'NewValuesForm
        '
        Me.AcceptButton = Me.BtnOK
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(384, 145)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LabelInfo, Me.LblValue1, Me.TBoxValue1, Me.LblValue2, Me.TBoxValue2, Me.BtnOK, Me.BtnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewValuesForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Translation Admin Editor"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents LabelInfo As System.Windows.Forms.Label
    Friend WithEvents LblValue1 As System.Windows.Forms.Label
    Friend WithEvents LblValue2 As System.Windows.Forms.Label
    Friend WithEvents TBoxValue1 As System.Windows.Forms.TextBox
    Friend WithEvents TBoxValue2 As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
End Class
