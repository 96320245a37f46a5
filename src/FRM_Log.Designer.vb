<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Log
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Log))
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.RTB_Text = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(197, 191)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(75, 23)
        Me.BTN_OK.TabIndex = 0
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.UseVisualStyleBackColor = True
        '
        'RTB_Text
        '
        Me.RTB_Text.Location = New System.Drawing.Point(12, 12)
        Me.RTB_Text.Name = "RTB_Text"
        Me.RTB_Text.Size = New System.Drawing.Size(447, 158)
        Me.RTB_Text.TabIndex = 1
        Me.RTB_Text.Text = ""
        '
        'FRM_Log
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 226)
        Me.Controls.Add(Me.RTB_Text)
        Me.Controls.Add(Me.BTN_OK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_Log"
        Me.Text = "Log"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents RTB_Text As System.Windows.Forms.RichTextBox
End Class
