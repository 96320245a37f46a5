<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_AutoActivate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_AutoActivate))
        Me.LBL_SiteCodeText = New System.Windows.Forms.Label()
        Me.LBL_SiteKey = New System.Windows.Forms.Label()
        Me.LBL_CurrentPath = New System.Windows.Forms.Label()
        Me.LBL_SiteCode = New System.Windows.Forms.Label()
        Me.LBL_CurrentPathSiteCode = New System.Windows.Forms.Label()
        Me.LBL_LicenseID = New System.Windows.Forms.Label()
        Me.LBL_AFTSiteKey = New System.Windows.Forms.Label()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.TXT_CurrentPath = New System.Windows.Forms.TextBox()
        Me.TXT_SiteCode = New System.Windows.Forms.TextBox()
        Me.TXT_AFTSiteKey = New System.Windows.Forms.TextBox()
        Me.TXT_CurrentPathSiteCode = New System.Windows.Forms.TextBox()
        Me.TXT_LicenseID = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'LBL_SiteCodeText
        '
        Me.LBL_SiteCodeText.Location = New System.Drawing.Point(58, 9)
        Me.LBL_SiteCodeText.Name = "LBL_SiteCodeText"
        Me.LBL_SiteCodeText.Size = New System.Drawing.Size(413, 23)
        Me.LBL_SiteCodeText.TabIndex = 0
        Me.LBL_SiteCodeText.Text = "The SiteCode from the License File does not match the  Current Path SiteCode"
        '
        'LBL_SiteKey
        '
        Me.LBL_SiteKey.Location = New System.Drawing.Point(58, 39)
        Me.LBL_SiteKey.Name = "LBL_SiteKey"
        Me.LBL_SiteKey.Size = New System.Drawing.Size(384, 30)
        Me.LBL_SiteKey.TabIndex = 1
        Me.LBL_SiteKey.Text = "A SiteKey is needed for this Path.  Contact Support@vendor.example for a new SiteKey.  I" & _
    "nclude the Current Path Site Code and License ID in your request."
        '
        'LBL_CurrentPath
        '
        Me.LBL_CurrentPath.AutoSize = True
        Me.LBL_CurrentPath.Location = New System.Drawing.Point(40, 92)
        Me.LBL_CurrentPath.Name = "LBL_CurrentPath"
        Me.LBL_CurrentPath.Size = New System.Drawing.Size(66, 13)
        Me.LBL_CurrentPath.TabIndex = 2
        Me.LBL_CurrentPath.Text = "Current Path"
        '
        'LBL_SiteCode
        '
        Me.LBL_SiteCode.AutoSize = True
        Me.LBL_SiteCode.Location = New System.Drawing.Point(40, 120)
        Me.LBL_SiteCode.Name = "LBL_SiteCode"
        Me.LBL_SiteCode.Size = New System.Drawing.Size(115, 13)
        Me.LBL_SiteCode.TabIndex = 3
        Me.LBL_SiteCode.Text = "VENDOR_CK.CLF SiteCode"
        '
        'LBL_CurrentPathSiteCode
        '
        Me.LBL_CurrentPathSiteCode.AutoSize = True
        Me.LBL_CurrentPathSiteCode.Location = New System.Drawing.Point(40, 145)
        Me.LBL_CurrentPathSiteCode.Name = "LBL_CurrentPathSiteCode"
        Me.LBL_CurrentPathSiteCode.Size = New System.Drawing.Size(115, 13)
        Me.LBL_CurrentPathSiteCode.TabIndex = 4
        Me.LBL_CurrentPathSiteCode.Text = "Current Path Site Code"
        '
        'LBL_LicenseID
        '
        Me.LBL_LicenseID.AutoSize = True
        Me.LBL_LicenseID.Location = New System.Drawing.Point(40, 171)
        Me.LBL_LicenseID.Name = "LBL_LicenseID"
        Me.LBL_LicenseID.Size = New System.Drawing.Size(58, 13)
        Me.LBL_LicenseID.TabIndex = 5
        Me.LBL_LicenseID.Text = "License ID"
        '
        'LBL_AFTSiteKey
        '
        Me.LBL_AFTSiteKey.AutoSize = True
        Me.LBL_AFTSiteKey.Location = New System.Drawing.Point(40, 197)
        Me.LBL_AFTSiteKey.Name = "LBL_AFTSiteKey"
        Me.LBL_AFTSiteKey.Size = New System.Drawing.Size(101, 13)
        Me.LBL_AFTSiteKey.TabIndex = 6
        Me.LBL_AFTSiteKey.Text = "Site Key ( from Vendor)"
        '
        'BTN_OK
        '
        Me.BTN_OK.Location = New System.Drawing.Point(159, 248)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(75, 23)
        Me.BTN_OK.TabIndex = 7
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.UseVisualStyleBackColor = True
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(269, 248)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.BTN_Cancel.TabIndex = 8
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = True
        '
        'TXT_CurrentPath
        '
        Me.TXT_CurrentPath.Location = New System.Drawing.Point(161, 89)
        Me.TXT_CurrentPath.Name = "TXT_CurrentPath"
        Me.TXT_CurrentPath.ReadOnly = True
        Me.TXT_CurrentPath.Size = New System.Drawing.Size(281, 20)
        Me.TXT_CurrentPath.TabIndex = 9
        '
        'TXT_SiteCode
        '
        Me.TXT_SiteCode.Location = New System.Drawing.Point(161, 117)
        Me.TXT_SiteCode.Name = "TXT_SiteCode"
        Me.TXT_SiteCode.ReadOnly = True
        Me.TXT_SiteCode.Size = New System.Drawing.Size(281, 20)
        Me.TXT_SiteCode.TabIndex = 10
        '
        'TXT_AFTSiteKey
        '
        Me.TXT_AFTSiteKey.Location = New System.Drawing.Point(161, 194)
        Me.TXT_AFTSiteKey.Name = "TXT_AFTSiteKey"
        Me.TXT_AFTSiteKey.Size = New System.Drawing.Size(281, 20)
        Me.TXT_AFTSiteKey.TabIndex = 11
        '
        'TXT_CurrentPathSiteCode
        '
        Me.TXT_CurrentPathSiteCode.Location = New System.Drawing.Point(161, 142)
        Me.TXT_CurrentPathSiteCode.Name = "TXT_CurrentPathSiteCode"
        Me.TXT_CurrentPathSiteCode.ReadOnly = True
        Me.TXT_CurrentPathSiteCode.Size = New System.Drawing.Size(281, 20)
        Me.TXT_CurrentPathSiteCode.TabIndex = 12
        '
        'TXT_LicenseID
        '
        Me.TXT_LicenseID.Location = New System.Drawing.Point(161, 168)
        Me.TXT_LicenseID.Name = "TXT_LicenseID"
        Me.TXT_LicenseID.ReadOnly = True
        Me.TXT_LicenseID.Size = New System.Drawing.Size(281, 20)
        Me.TXT_LicenseID.TabIndex = 13
        '
        'FRM_AutoActivate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(511, 283)
        Me.Controls.Add(Me.TXT_LicenseID)
        Me.Controls.Add(Me.TXT_CurrentPathSiteCode)
        Me.Controls.Add(Me.TXT_AFTSiteKey)
        Me.Controls.Add(Me.TXT_SiteCode)
        Me.Controls.Add(Me.TXT_CurrentPath)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.LBL_AFTSiteKey)
        Me.Controls.Add(Me.LBL_LicenseID)
        Me.Controls.Add(Me.LBL_CurrentPathSiteCode)
        Me.Controls.Add(Me.LBL_SiteCode)
        Me.Controls.Add(Me.LBL_CurrentPath)
        Me.Controls.Add(Me.LBL_SiteKey)
        Me.Controls.Add(Me.LBL_SiteCodeText)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_AutoActivate"
        Me.Text = "Activate"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LBL_SiteCodeText As System.Windows.Forms.Label
    Friend WithEvents LBL_SiteKey As System.Windows.Forms.Label
    Friend WithEvents LBL_CurrentPath As System.Windows.Forms.Label
    Friend WithEvents LBL_SiteCode As System.Windows.Forms.Label
    Friend WithEvents LBL_CurrentPathSiteCode As System.Windows.Forms.Label
    Friend WithEvents LBL_LicenseID As System.Windows.Forms.Label
    Friend WithEvents LBL_AFTSiteKey As System.Windows.Forms.Label
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents TXT_CurrentPath As System.Windows.Forms.TextBox
    Friend WithEvents TXT_SiteCode As System.Windows.Forms.TextBox
    Friend WithEvents TXT_AFTSiteKey As System.Windows.Forms.TextBox
    Friend WithEvents TXT_CurrentPathSiteCode As System.Windows.Forms.TextBox
    Friend WithEvents TXT_LicenseID As System.Windows.Forms.TextBox
End Class
