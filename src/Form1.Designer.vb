<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                ChangeClipboardChain(Me.Handle, mNextClipBoardViewerHWnd)
                MyBase.Dispose(disposing)
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbl_dalnoto = New System.Windows.Forms.Label()
        Me.lbl_aboutheader = New System.Windows.Forms.Label()
        Me.btn_exit = New System.Windows.Forms.Button()
        Me.ll_dalnoto = New System.Windows.Forms.LinkLabel()
        Me.tb_about = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btn_browse = New System.Windows.Forms.Button()
        Me.tb_folderpath = New System.Windows.Forms.TextBox()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.cb_onlythisfolder = New System.Windows.Forms.CheckBox()
        Me.cb_filesize = New System.Windows.Forms.CheckBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.btn_savexlsx = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(-1, -2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(73, 79)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'lbl_dalnoto
        '
        Me.lbl_dalnoto.AutoSize = True
        Me.lbl_dalnoto.Font = New System.Drawing.Font("Verdana", 30.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_dalnoto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.lbl_dalnoto.Location = New System.Drawing.Point(78, 29)
        Me.lbl_dalnoto.Name = "lbl_dalnoto"
        Me.lbl_dalnoto.Size = New System.Drawing.Size(247, 48)
        Me.lbl_dalnoto.TabIndex = 2
        Me.lbl_dalnoto.Text = "DalnoTo"
        '
        'lbl_aboutheader
        '
        Me.lbl_aboutheader.AutoSize = True
        Me.lbl_aboutheader.Font = New System.Drawing.Font("Verdana", 15.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_aboutheader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.lbl_aboutheader.Location = New System.Drawing.Point(7, 194)
        Me.lbl_aboutheader.Name = "lbl_aboutheader"
        Me.lbl_aboutheader.Size = New System.Drawing.Size(79, 25)
        Me.lbl_aboutheader.TabIndex = 4
        Me.lbl_aboutheader.Text = "About"
        '
        'btn_exit
        '
        Me.btn_exit.Location = New System.Drawing.Point(309, 351)
        Me.btn_exit.Name = "btn_exit"
        Me.btn_exit.Size = New System.Drawing.Size(75, 23)
        Me.btn_exit.TabIndex = 5
        Me.btn_exit.Text = "Exit"
        Me.btn_exit.UseVisualStyleBackColor = True
        '
        'll_dalnoto
        '
        Me.ll_dalnoto.AutoSize = True
        Me.ll_dalnoto.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.ll_dalnoto.Location = New System.Drawing.Point(17, 361)
        Me.ll_dalnoto.Name = "ll_dalnoto"
        Me.ll_dalnoto.Size = New System.Drawing.Size(78, 13)
        Me.ll_dalnoto.TabIndex = 6
        Me.ll_dalnoto.TabStop = True
        Me.ll_dalnoto.Text = "Visit DalnoTo"
        '
        'tb_about
        '
        Me.tb_about.Location = New System.Drawing.Point(12, 222)
        Me.tb_about.Multiline = True
        Me.tb_about.Name = "tb_about"
        Me.tb_about.ReadOnly = True
        Me.tb_about.Size = New System.Drawing.Size(372, 124)
        Me.tb_about.TabIndex = 7
        '
        'btn_browse
        '
        Me.btn_browse.Location = New System.Drawing.Point(278, 102)
        Me.btn_browse.Name = "btn_browse"
        Me.btn_browse.Size = New System.Drawing.Size(106, 23)
        Me.btn_browse.TabIndex = 8
        Me.btn_browse.Text = "Browse Folder"
        Me.btn_browse.UseVisualStyleBackColor = True
        '
        'tb_folderpath
        '
        Me.tb_folderpath.Enabled = False
        Me.tb_folderpath.Location = New System.Drawing.Point(12, 105)
        Me.tb_folderpath.Name = "tb_folderpath"
        Me.tb_folderpath.Size = New System.Drawing.Size(260, 20)
        Me.tb_folderpath.TabIndex = 9
        '
        'btn_save
        '
        Me.btn_save.Enabled = False
        Me.btn_save.Location = New System.Drawing.Point(225, 193)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(75, 23)
        Me.btn_save.TabIndex = 10
        Me.btn_save.Text = "Save XLS"
        Me.btn_save.UseVisualStyleBackColor = True
        '
        'cb_onlythisfolder
        '
        Me.cb_onlythisfolder.AutoSize = True
        Me.cb_onlythisfolder.Location = New System.Drawing.Point(12, 142)
        Me.cb_onlythisfolder.Name = "cb_onlythisfolder"
        Me.cb_onlythisfolder.Size = New System.Drawing.Size(271, 17)
        Me.cb_onlythisfolder.TabIndex = 11
        Me.cb_onlythisfolder.Text = "Only include files in current folder (no nested folders)"
        Me.cb_onlythisfolder.UseVisualStyleBackColor = True
        '
        'cb_filesize
        '
        Me.cb_filesize.AutoSize = True
        Me.cb_filesize.Checked = True
        Me.cb_filesize.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_filesize.Location = New System.Drawing.Point(12, 165)
        Me.cb_filesize.Name = "cb_filesize"
        Me.cb_filesize.Size = New System.Drawing.Size(103, 17)
        Me.cb_filesize.TabIndex = 12
        Me.cb_filesize.Text = "Include File Size"
        Me.cb_filesize.UseVisualStyleBackColor = True
        '
        'btn_savexlsx
        '
        Me.btn_savexlsx.Enabled = False
        Me.btn_savexlsx.Location = New System.Drawing.Point(306, 193)
        Me.btn_savexlsx.Name = "btn_savexlsx"
        Me.btn_savexlsx.Size = New System.Drawing.Size(75, 23)
        Me.btn_savexlsx.TabIndex = 13
        Me.btn_savexlsx.Text = "Save XLSX"
        Me.btn_savexlsx.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(396, 388)
        Me.Controls.Add(Me.btn_savexlsx)
        Me.Controls.Add(Me.cb_filesize)
        Me.Controls.Add(Me.cb_onlythisfolder)
        Me.Controls.Add(Me.btn_save)
        Me.Controls.Add(Me.tb_folderpath)
        Me.Controls.Add(Me.btn_browse)
        Me.Controls.Add(Me.tb_about)
        Me.Controls.Add(Me.lbl_dalnoto)
        Me.Controls.Add(Me.ll_dalnoto)
        Me.Controls.Add(Me.btn_exit)
        Me.Controls.Add(Me.lbl_aboutheader)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "DalnoTo List Folder Contents"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_dalnoto As System.Windows.Forms.Label
    Friend WithEvents lbl_aboutheader As System.Windows.Forms.Label
    Friend WithEvents btn_exit As System.Windows.Forms.Button
    Friend WithEvents ll_dalnoto As System.Windows.Forms.LinkLabel
    Friend WithEvents tb_about As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btn_browse As System.Windows.Forms.Button
    Friend WithEvents tb_folderpath As System.Windows.Forms.TextBox
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents cb_onlythisfolder As System.Windows.Forms.CheckBox
    Friend WithEvents cb_filesize As System.Windows.Forms.CheckBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btn_savexlsx As System.Windows.Forms.Button

End Class
