<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSalvaProgToArch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblSalva = New System.Windows.Forms.Label
        Me.BtnSi = New System.Windows.Forms.Button
        Me.BtnSiTutti = New System.Windows.Forms.Button
        Me.BtnNo = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblSalva
        '
        Me.lblSalva.Location = New System.Drawing.Point(12, 12)
        Me.lblSalva.Name = "lblSalva"
        Me.lblSalva.Size = New System.Drawing.Size(320, 50)
        Me.lblSalva.TabIndex = 0
        Me.lblSalva.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnSi
        '
        Me.BtnSi.Location = New System.Drawing.Point(12, 72)
        Me.BtnSi.Name = "BtnSi"
        Me.BtnSi.Size = New System.Drawing.Size(100, 30)
        Me.BtnSi.TabIndex = 1
        Me.BtnSi.Tag = "1"
        Me.BtnSi.Text = "Sì"
        Me.BtnSi.UseVisualStyleBackColor = True
        '
        'BtnSiTutti
        '
        Me.BtnSiTutti.Location = New System.Drawing.Point(122, 72)
        Me.BtnSiTutti.Name = "BtnSiTutti"
        Me.BtnSiTutti.Size = New System.Drawing.Size(100, 30)
        Me.BtnSiTutti.TabIndex = 2
        Me.BtnSiTutti.Tag = "2"
        Me.BtnSiTutti.Text = "Sì a tutti"
        Me.BtnSiTutti.UseVisualStyleBackColor = True
        '
        'BtnNo
        '
        Me.BtnNo.Location = New System.Drawing.Point(232, 72)
        Me.BtnNo.Name = "BtnNo"
        Me.BtnNo.Size = New System.Drawing.Size(100, 30)
        Me.BtnNo.TabIndex = 3
        Me.BtnNo.Tag = "-1"
        Me.BtnNo.Text = "No"
        Me.BtnNo.UseVisualStyleBackColor = True
        '
        'FrmSalvaProgToArch
        '
        Me.AcceptButton = Me.BtnSi
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnNo
        Me.ClientSize = New System.Drawing.Size(344, 114)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnNo)
        Me.Controls.Add(Me.BtnSiTutti)
        Me.Controls.Add(Me.BtnSi)
        Me.Controls.Add(Me.lblSalva)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmSalvaProgToArch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Salva"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSalva As System.Windows.Forms.Label
    Friend WithEvents BtnSi As System.Windows.Forms.Button
    Friend WithEvents BtnSiTutti As System.Windows.Forms.Button
    Friend WithEvents BtnNo As System.Windows.Forms.Button
End Class
