<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CryopumpControlfrm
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCryopumpPower = New System.Windows.Forms.TextBox()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Heater Power (W)"
        '
        'txtCryopumpPower
        '
        Me.txtCryopumpPower.Location = New System.Drawing.Point(110, 12)
        Me.txtCryopumpPower.Name = "txtCryopumpPower"
        Me.txtCryopumpPower.Size = New System.Drawing.Size(60, 20)
        Me.txtCryopumpPower.TabIndex = 1
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(176, 10)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(50, 23)
        Me.btnSet.TabIndex = 2
        Me.btnSet.Text = "Set"
        Me.btnSet.UseVisualStyleBackColor = True
        '
        'CryopumpControlfrm
        '
        Me.AcceptButton = Me.btnSet
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(238, 45)
        Me.Controls.Add(Me.btnSet)
        Me.Controls.Add(Me.txtCryopumpPower)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "CryopumpControlfrm"
        Me.Text = "Cryopump Heater"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCryopumpPower As System.Windows.Forms.TextBox
    Friend WithEvents btnSet As System.Windows.Forms.Button
End Class
