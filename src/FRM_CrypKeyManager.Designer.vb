<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_CrypKeyManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_CrypKeyManager))
        Me.PIC_Banner = New System.Windows.Forms.PictureBox()
        Me.TXT_SourcePath = New System.Windows.Forms.TextBox()
        Me.BTN_Browse = New System.Windows.Forms.Button()
        Me.TXT_SiteCode = New System.Windows.Forms.TextBox()
        Me.BTN_SiteCode = New System.Windows.Forms.Button()
        Me.BTN_Activate = New System.Windows.Forms.Button()
        Me.BTN_Search = New System.Windows.Forms.Button()
        Me.BTN_Log = New System.Windows.Forms.Button()
        Me.CBO_Module = New System.Windows.Forms.ComboBox()
        Me.BTN_ModuleInfo = New System.Windows.Forms.Button()
        Me.BTN_CheckOut = New System.Windows.Forms.Button()
        Me.TXT_ModuleInfo = New System.Windows.Forms.TextBox()
        CType(Me.PIC_Banner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PIC_Banner
        '
        Me.PIC_Banner.Image = Global.CrypKeyManagement.My.Resources.Resources.AFTBanner
        Me.PIC_Banner.Location = New System.Drawing.Point(12, 12)
        Me.PIC_Banner.Name = "PIC_Banner"
        Me.PIC_Banner.Size = New System.Drawing.Size(456, 60)
        Me.PIC_Banner.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PIC_Banner.TabIndex = 0
        Me.PIC_Banner.TabStop = False
        '
        'TXT_SourcePath
        '
        Me.TXT_SourcePath.Location = New System.Drawing.Point(12, 84)
        Me.TXT_SourcePath.Name = "TXT_SourcePath"
        Me.TXT_SourcePath.Size = New System.Drawing.Size(420, 20)
        Me.TXT_SourcePath.TabIndex = 1
        '
        'BTN_Browse
        '
        Me.BTN_Browse.Location = New System.Drawing.Point(438, 82)
        Me.BTN_Browse.Name = "BTN_Browse"
        Me.BTN_Browse.Size = New System.Drawing.Size(30, 23)
        Me.BTN_Browse.TabIndex = 2
        Me.BTN_Browse.Text = "..."
        Me.BTN_Browse.UseVisualStyleBackColor = True
        '
        'TXT_SiteCode
        '
        Me.TXT_SiteCode.Location = New System.Drawing.Point(12, 112)
        Me.TXT_SiteCode.Name = "TXT_SiteCode"
        Me.TXT_SiteCode.ReadOnly = True
        Me.TXT_SiteCode.Size = New System.Drawing.Size(456, 20)
        Me.TXT_SiteCode.TabIndex = 3
        '
        'BTN_SiteCode
        '
        Me.BTN_SiteCode.Location = New System.Drawing.Point(12, 140)
        Me.BTN_SiteCode.Name = "BTN_SiteCode"
        Me.BTN_SiteCode.Size = New System.Drawing.Size(105, 23)
        Me.BTN_SiteCode.TabIndex = 4
        Me.BTN_SiteCode.Text = "Site Code"
        Me.BTN_SiteCode.UseVisualStyleBackColor = True
        '
        'BTN_Activate
        '
        Me.BTN_Activate.Location = New System.Drawing.Point(129, 140)
        Me.BTN_Activate.Name = "BTN_Activate"
        Me.BTN_Activate.Size = New System.Drawing.Size(105, 23)
        Me.BTN_Activate.TabIndex = 5
        Me.BTN_Activate.Text = "Activate"
        Me.BTN_Activate.UseVisualStyleBackColor = True
        '
        'BTN_Search
        '
        Me.BTN_Search.Location = New System.Drawing.Point(246, 140)
        Me.BTN_Search.Name = "BTN_Search"
        Me.BTN_Search.Size = New System.Drawing.Size(105, 23)
        Me.BTN_Search.TabIndex = 6
        Me.BTN_Search.Text = "Search"
        Me.BTN_Search.UseVisualStyleBackColor = True
        '
        'BTN_Log
        '
        Me.BTN_Log.Location = New System.Drawing.Point(363, 140)
        Me.BTN_Log.Name = "BTN_Log"
        Me.BTN_Log.Size = New System.Drawing.Size(105, 23)
        Me.BTN_Log.TabIndex = 7
        Me.BTN_Log.Text = "Log"
        Me.BTN_Log.UseVisualStyleBackColor = True
        '
        'CBO_Module
        '
        Me.CBO_Module.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBO_Module.Location = New System.Drawing.Point(12, 180)
        Me.CBO_Module.Name = "CBO_Module"
        Me.CBO_Module.Size = New System.Drawing.Size(222, 21)
        Me.CBO_Module.TabIndex = 8
        '
        'BTN_ModuleInfo
        '
        Me.BTN_ModuleInfo.Location = New System.Drawing.Point(246, 179)
        Me.BTN_ModuleInfo.Name = "BTN_ModuleInfo"
        Me.BTN_ModuleInfo.Size = New System.Drawing.Size(105, 23)
        Me.BTN_ModuleInfo.TabIndex = 9
        Me.BTN_ModuleInfo.Text = "Module Info"
        Me.BTN_ModuleInfo.UseVisualStyleBackColor = True
        '
        'BTN_CheckOut
        '
        Me.BTN_CheckOut.Location = New System.Drawing.Point(363, 179)
        Me.BTN_CheckOut.Name = "BTN_CheckOut"
        Me.BTN_CheckOut.Size = New System.Drawing.Size(105, 23)
        Me.BTN_CheckOut.TabIndex = 10
        Me.BTN_CheckOut.Text = "Check Out"
        Me.BTN_CheckOut.UseVisualStyleBackColor = True
        '
        'TXT_ModuleInfo
        '
        Me.TXT_ModuleInfo.Location = New System.Drawing.Point(12, 210)
        Me.TXT_ModuleInfo.Multiline = True
        Me.TXT_ModuleInfo.Name = "TXT_ModuleInfo"
        Me.TXT_ModuleInfo.ReadOnly = True
        Me.TXT_ModuleInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT_ModuleInfo.Size = New System.Drawing.Size(456, 150)
        Me.TXT_ModuleInfo.TabIndex = 11
        '
        'FRM_CrypKeyManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 372)
        Me.Controls.Add(Me.TXT_ModuleInfo)
        Me.Controls.Add(Me.BTN_CheckOut)
        Me.Controls.Add(Me.BTN_ModuleInfo)
        Me.Controls.Add(Me.CBO_Module)
        Me.Controls.Add(Me.BTN_Log)
        Me.Controls.Add(Me.BTN_Search)
        Me.Controls.Add(Me.BTN_Activate)
        Me.Controls.Add(Me.BTN_SiteCode)
        Me.Controls.Add(Me.TXT_SiteCode)
        Me.Controls.Add(Me.BTN_Browse)
        Me.Controls.Add(Me.TXT_SourcePath)
        Me.Controls.Add(Me.PIC_Banner)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_CrypKeyManager"
        Me.Text = "CrypKey Management"
        CType(Me.PIC_Banner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PIC_Banner As System.Windows.Forms.PictureBox
    Friend WithEvents TXT_SourcePath As System.Windows.Forms.TextBox
    Friend WithEvents BTN_Browse As System.Windows.Forms.Button
    Friend WithEvents TXT_SiteCode As System.Windows.Forms.TextBox
    Friend WithEvents BTN_SiteCode As System.Windows.Forms.Button
    Friend WithEvents BTN_Activate As System.Windows.Forms.Button
    Friend WithEvents BTN_Search As System.Windows.Forms.Button
    Friend WithEvents BTN_Log As System.Windows.Forms.Button
    Friend WithEvents CBO_Module As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_ModuleInfo As System.Windows.Forms.Button
    Friend WithEvents BTN_CheckOut As System.Windows.Forms.Button
    Friend WithEvents TXT_ModuleInfo As System.Windows.Forms.TextBox
End Class
