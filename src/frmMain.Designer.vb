<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmbCSName = New System.Windows.Forms.ComboBox
        Me.cmbCSGroup = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblFiles = New System.Windows.Forms.Label
        Me.cmdFiles = New System.Windows.Forms.Button
        Me.cmdCreateTab = New System.Windows.Forms.Button
        Me.LinkObbemex = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbCSName)
        Me.GroupBox1.Controls.Add(Me.cmbCSGroup)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 107)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(329, 109)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "categories"
        '
        'cmbCSName
        '
        Me.cmbCSName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCSName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCSName.FormattingEnabled = True
        Me.cmbCSName.Location = New System.Drawing.Point(7, 63)
        Me.cmbCSName.Name = "cmbCSName"
        Me.cmbCSName.Size = New System.Drawing.Size(310, 21)
        Me.cmbCSName.TabIndex = 1
        '
        'cmbCSGroup
        '
        Me.cmbCSGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCSGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCSGroup.FormattingEnabled = True
        Me.cmbCSGroup.Location = New System.Drawing.Point(6, 17)
        Me.cmbCSGroup.Name = "cmbCSGroup"
        Me.cmbCSGroup.Size = New System.Drawing.Size(311, 21)
        Me.cmbCSGroup.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.lblFiles)
        Me.GroupBox2.Controls.Add(Me.cmdFiles)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(328, 89)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        '
        'lblFiles
        '
        Me.lblFiles.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFiles.Location = New System.Drawing.Point(7, 16)
        Me.lblFiles.Name = "lblFiles"
        Me.lblFiles.Size = New System.Drawing.Size(233, 67)
        Me.lblFiles.TabIndex = 4
        '
        'cmdFiles
        '
        Me.cmdFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmdFiles.Location = New System.Drawing.Point(251, 19)
        Me.cmdFiles.Name = "cmdFiles"
        Me.cmdFiles.Size = New System.Drawing.Size(70, 20)
        Me.cmdFiles.TabIndex = 3
        Me.cmdFiles.Text = "Open file(s)"
        Me.cmdFiles.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdFiles.UseVisualStyleBackColor = True
        '
        'cmdCreateTab
        '
        Me.cmdCreateTab.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCreateTab.Location = New System.Drawing.Point(264, 222)
        Me.cmdCreateTab.Name = "cmdCreateTab"
        Me.cmdCreateTab.Size = New System.Drawing.Size(77, 22)
        Me.cmdCreateTab.TabIndex = 4
        Me.cmdCreateTab.Text = "create tab"
        Me.cmdCreateTab.UseVisualStyleBackColor = True
        '
        'LinkObbemex
        '
        Me.LinkObbemex.AutoSize = True
        Me.LinkObbemex.LinkColor = System.Drawing.Color.Gray
        Me.LinkObbemex.Location = New System.Drawing.Point(15, 233)
        Me.LinkObbemex.Name = "LinkObbemex"
        Me.LinkObbemex.Size = New System.Drawing.Size(132, 13)
        Me.LinkObbemex.TabIndex = 5
        Me.LinkObbemex.TabStop = True
        Me.LinkObbemex.Text = "http:\\rastertools.example"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "coordinate system"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(349, 256)
        Me.Controls.Add(Me.LinkObbemex)
        Me.Controls.Add(Me.cmdCreateTab)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.MinimumSize = New System.Drawing.Size(365, 272)
        Me.Name = "frmMain"
        Me.Text = "Raster world file to Mapinfo Tab"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbCSName As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCSGroup As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdFiles As System.Windows.Forms.Button
    Friend WithEvents cmdCreateTab As System.Windows.Forms.Button
    Friend WithEvents lblFiles As System.Windows.Forms.Label
    Friend WithEvents LinkObbemex As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
