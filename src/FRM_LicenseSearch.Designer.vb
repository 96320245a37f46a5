<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LicenseSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LicenseSearch))
        Me.TXT_Diag = New System.Windows.Forms.TextBox()
        Me.BTN_Activate = New System.Windows.Forms.Button()
        Me.BTN_Update = New System.Windows.Forms.Button()
        Me.BTN_Search = New System.Windows.Forms.Button()
        Me.BTN_Close = New System.Windows.Forms.Button()
        Me.GRD_Diag = New System.Windows.Forms.DataGridView()
        Me.Col_Path = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_LicFile = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CKEngine = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_AFTLicense = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Authorized = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.GRD_Diag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TXT_Diag
        '
        Me.TXT_Diag.Location = New System.Drawing.Point(12, 12)
        Me.TXT_Diag.Name = "TXT_Diag"
        Me.TXT_Diag.ReadOnly = True
        Me.TXT_Diag.Size = New System.Drawing.Size(626, 20)
        Me.TXT_Diag.TabIndex = 0
        '
        'BTN_Activate
        '
        Me.BTN_Activate.Location = New System.Drawing.Point(12, 226)
        Me.BTN_Activate.Name = "BTN_Activate"
        Me.BTN_Activate.Size = New System.Drawing.Size(141, 23)
        Me.BTN_Activate.TabIndex = 1
        Me.BTN_Activate.Text = "ACTIVATE"
        Me.BTN_Activate.UseVisualStyleBackColor = True
        '
        'BTN_Update
        '
        Me.BTN_Update.Location = New System.Drawing.Point(159, 226)
        Me.BTN_Update.Name = "BTN_Update"
        Me.BTN_Update.Size = New System.Drawing.Size(141, 23)
        Me.BTN_Update.TabIndex = 2
        Me.BTN_Update.Text = "Update CONTROL_AFT"
        Me.BTN_Update.UseVisualStyleBackColor = True
        '
        'BTN_Search
        '
        Me.BTN_Search.Location = New System.Drawing.Point(341, 226)
        Me.BTN_Search.Name = "BTN_Search"
        Me.BTN_Search.Size = New System.Drawing.Size(141, 23)
        Me.BTN_Search.TabIndex = 3
        Me.BTN_Search.Text = "Search Again"
        Me.BTN_Search.UseVisualStyleBackColor = True
        '
        'BTN_Close
        '
        Me.BTN_Close.Location = New System.Drawing.Point(488, 226)
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_Close.Size = New System.Drawing.Size(150, 23)
        Me.BTN_Close.TabIndex = 4
        Me.BTN_Close.Text = "Close"
        Me.BTN_Close.UseVisualStyleBackColor = True
        '
        'GRD_Diag
        '
        Me.GRD_Diag.AllowUserToAddRows = False
        Me.GRD_Diag.AllowUserToDeleteRows = False
        Me.GRD_Diag.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GRD_Diag.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GRD_Diag.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Path, Me.Col_LicFile, Me.Col_CKEngine, Me.Col_AFTLicense, Me.COL_Authorized})
        Me.GRD_Diag.Location = New System.Drawing.Point(12, 38)
        Me.GRD_Diag.Name = "GRD_Diag"
        Me.GRD_Diag.ReadOnly = True
        Me.GRD_Diag.RowHeadersVisible = False
        Me.GRD_Diag.Size = New System.Drawing.Size(626, 182)
        Me.GRD_Diag.TabIndex = 5
        '
        'Col_Path
        '
        Me.Col_Path.FillWeight = 320.4164!
        Me.Col_Path.HeaderText = "Path"
        Me.Col_Path.Name = "Col_Path"
        Me.Col_Path.ReadOnly = True
        '
        'Col_LicFile
        '
        Me.Col_LicFile.FillWeight = 39.35736!
        Me.Col_LicFile.HeaderText = "Lic File"
        Me.Col_LicFile.Name = "Col_LicFile"
        Me.Col_LicFile.ReadOnly = True
        '
        'Col_CKEngine
        '
        Me.Col_CKEngine.FillWeight = 42.83298!
        Me.Col_CKEngine.HeaderText = "CK Engine"
        Me.Col_CKEngine.Name = "Col_CKEngine"
        Me.Col_CKEngine.ReadOnly = True
        '
        'Col_AFTLicense
        '
        Me.Col_AFTLicense.FillWeight = 46.63184!
        Me.Col_AFTLicense.HeaderText = "AFT License"
        Me.Col_AFTLicense.Name = "Col_AFTLicense"
        Me.Col_AFTLicense.ReadOnly = True
        '
        'COL_Authorized
        '
        Me.COL_Authorized.FillWeight = 50.76143!
        Me.COL_Authorized.HeaderText = "Authorized"
        Me.COL_Authorized.Name = "COL_Authorized"
        Me.COL_Authorized.ReadOnly = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'FRM_LicenseSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 261)
        Me.Controls.Add(Me.GRD_Diag)
        Me.Controls.Add(Me.BTN_Close)
        Me.Controls.Add(Me.BTN_Search)
        Me.Controls.Add(Me.BTN_Update)
        Me.Controls.Add(Me.BTN_Activate)
        Me.Controls.Add(Me.TXT_Diag)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_LicenseSearch"
        Me.Text = "License Search"
        CType(Me.GRD_Diag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TXT_Diag As System.Windows.Forms.TextBox
    Friend WithEvents BTN_Activate As System.Windows.Forms.Button
    Friend WithEvents BTN_Update As System.Windows.Forms.Button
    Friend WithEvents BTN_Search As System.Windows.Forms.Button
    Friend WithEvents BTN_Close As System.Windows.Forms.Button
    Friend WithEvents GRD_Diag As System.Windows.Forms.DataGridView
    Friend WithEvents Col_Path As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_LicFile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CKEngine As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_AFTLicense As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Authorized As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
