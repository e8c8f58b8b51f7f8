Partial Class frmAutoFileBackup
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoFileBackup))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFileName0 = New System.Windows.Forms.TextBox()
        Me.txtFilePath0 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboAction0 = New System.Windows.Forms.ComboBox()
        Me.btnBrowseFile0 = New System.Windows.Forms.Button()
        Me.btnClearFile0 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtToDirShort0 = New System.Windows.Forms.TextBox()
        Me.cboSuffix0 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnBrowseDir0 = New System.Windows.Forms.Button()
        Me.txtToDir0 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboFreq0 = New System.Windows.Forms.ComboBox()
        Me.btnBackup0 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtNothing = New System.Windows.Forms.TextBox()
        Me.btnNothing = New System.Windows.Forms.Button()
        Me.cboNothing = New System.Windows.Forms.ComboBox()
        Me.txtFileName9 = New System.Windows.Forms.TextBox()
        Me.txtFileName8 = New System.Windows.Forms.TextBox()
        Me.txtFileName7 = New System.Windows.Forms.TextBox()
        Me.txtFileName6 = New System.Windows.Forms.TextBox()
        Me.txtFileName5 = New System.Windows.Forms.TextBox()
        Me.txtFileName4 = New System.Windows.Forms.TextBox()
        Me.txtFileName3 = New System.Windows.Forms.TextBox()
        Me.txtFileName2 = New System.Windows.Forms.TextBox()
        Me.txtFileName1 = New System.Windows.Forms.TextBox()
        Me.txtFilePath9 = New System.Windows.Forms.TextBox()
        Me.txtFilePath8 = New System.Windows.Forms.TextBox()
        Me.txtFilePath7 = New System.Windows.Forms.TextBox()
        Me.txtFilePath6 = New System.Windows.Forms.TextBox()
        Me.txtFilePath5 = New System.Windows.Forms.TextBox()
        Me.txtFilePath4 = New System.Windows.Forms.TextBox()
        Me.txtFilePath3 = New System.Windows.Forms.TextBox()
        Me.txtFilePath2 = New System.Windows.Forms.TextBox()
        Me.txtFilePath1 = New System.Windows.Forms.TextBox()
        Me.txtToDirShort9 = New System.Windows.Forms.TextBox()
        Me.txtToDirShort8 = New System.Windows.Forms.TextBox()
        Me.txtToDirShort7 = New System.Windows.Forms.TextBox()
        Me.txtToDirShort6 = New System.Windows.Forms.TextBox()
        Me.txtToDirShort5 = New System.Windows.Forms.TextBox()
        Me.txtToDirShort4 = New System.Windows.Forms.TextBox()
        Me.txtToDirShort3 = New System.Windows.Forms.TextBox()
        Me.txtToDirShort2 = New System.Windows.Forms.TextBox()
        Me.txtToDirShort1 = New System.Windows.Forms.TextBox()
        Me.txtToDir9 = New System.Windows.Forms.TextBox()
        Me.txtToDir8 = New System.Windows.Forms.TextBox()
        Me.txtToDir7 = New System.Windows.Forms.TextBox()
        Me.txtToDir6 = New System.Windows.Forms.TextBox()
        Me.txtToDir5 = New System.Windows.Forms.TextBox()
        Me.txtToDir4 = New System.Windows.Forms.TextBox()
        Me.txtToDir3 = New System.Windows.Forms.TextBox()
        Me.txtToDir2 = New System.Windows.Forms.TextBox()
        Me.txtToDir1 = New System.Windows.Forms.TextBox()
        Me.btnBrowseFile9 = New System.Windows.Forms.Button()
        Me.btnBrowseFile8 = New System.Windows.Forms.Button()
        Me.btnBrowseFile7 = New System.Windows.Forms.Button()
        Me.btnBrowseFile6 = New System.Windows.Forms.Button()
        Me.btnBrowseFile5 = New System.Windows.Forms.Button()
        Me.btnBrowseFile4 = New System.Windows.Forms.Button()
        Me.btnBrowseFile3 = New System.Windows.Forms.Button()
        Me.btnBrowseFile2 = New System.Windows.Forms.Button()
        Me.btnBrowseFile1 = New System.Windows.Forms.Button()
        Me.btnBrowseDir9 = New System.Windows.Forms.Button()
        Me.btnBrowseDir8 = New System.Windows.Forms.Button()
        Me.btnBrowseDir7 = New System.Windows.Forms.Button()
        Me.btnBrowseDir6 = New System.Windows.Forms.Button()
        Me.btnBrowseDir5 = New System.Windows.Forms.Button()
        Me.btnBrowseDir4 = New System.Windows.Forms.Button()
        Me.btnBrowseDir3 = New System.Windows.Forms.Button()
        Me.btnBrowseDir2 = New System.Windows.Forms.Button()
        Me.btnBrowseDir1 = New System.Windows.Forms.Button()
        Me.btnClearFile9 = New System.Windows.Forms.Button()
        Me.btnClearFile8 = New System.Windows.Forms.Button()
        Me.btnClearFile7 = New System.Windows.Forms.Button()
        Me.btnClearFile6 = New System.Windows.Forms.Button()
        Me.btnClearFile5 = New System.Windows.Forms.Button()
        Me.btnClearFile4 = New System.Windows.Forms.Button()
        Me.btnClearFile3 = New System.Windows.Forms.Button()
        Me.btnClearFile2 = New System.Windows.Forms.Button()
        Me.btnClearFile1 = New System.Windows.Forms.Button()
        Me.cboAction9 = New System.Windows.Forms.ComboBox()
        Me.cboAction8 = New System.Windows.Forms.ComboBox()
        Me.cboAction7 = New System.Windows.Forms.ComboBox()
        Me.cboAction6 = New System.Windows.Forms.ComboBox()
        Me.cboAction5 = New System.Windows.Forms.ComboBox()
        Me.cboAction4 = New System.Windows.Forms.ComboBox()
        Me.cboAction3 = New System.Windows.Forms.ComboBox()
        Me.cboAction2 = New System.Windows.Forms.ComboBox()
        Me.cboAction1 = New System.Windows.Forms.ComboBox()
        Me.cboSuffix9 = New System.Windows.Forms.ComboBox()
        Me.cboSuffix8 = New System.Windows.Forms.ComboBox()
        Me.cboSuffix7 = New System.Windows.Forms.ComboBox()
        Me.cboSuffix6 = New System.Windows.Forms.ComboBox()
        Me.cboSuffix5 = New System.Windows.Forms.ComboBox()
        Me.cboSuffix4 = New System.Windows.Forms.ComboBox()
        Me.cboSuffix3 = New System.Windows.Forms.ComboBox()
        Me.cboSuffix2 = New System.Windows.Forms.ComboBox()
        Me.cboSuffix1 = New System.Windows.Forms.ComboBox()
        Me.cboFreq9 = New System.Windows.Forms.ComboBox()
        Me.cboFreq8 = New System.Windows.Forms.ComboBox()
        Me.cboFreq7 = New System.Windows.Forms.ComboBox()
        Me.cboFreq6 = New System.Windows.Forms.ComboBox()
        Me.cboFreq5 = New System.Windows.Forms.ComboBox()
        Me.cboFreq4 = New System.Windows.Forms.ComboBox()
        Me.cboFreq3 = New System.Windows.Forms.ComboBox()
        Me.cboFreq2 = New System.Windows.Forms.ComboBox()
        Me.cboFreq1 = New System.Windows.Forms.ComboBox()
        Me.btnBackup9 = New System.Windows.Forms.Button()
        Me.btnBackup8 = New System.Windows.Forms.Button()
        Me.btnBackup7 = New System.Windows.Forms.Button()
        Me.btnBackup6 = New System.Windows.Forms.Button()
        Me.btnBackup5 = New System.Windows.Forms.Button()
        Me.btnBackup4 = New System.Windows.Forms.Button()
        Me.btnBackup3 = New System.Windows.Forms.Button()
        Me.btnBackup2 = New System.Windows.Forms.Button()
        Me.btnBackup1 = New System.Windows.Forms.Button()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.ofdOpenDir = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtNextBackup = New System.Windows.Forms.TextBox()
        Me.lblNextBackup9 = New System.Windows.Forms.Label()
        Me.lblNextBackup8 = New System.Windows.Forms.Label()
        Me.lblNextBackup7 = New System.Windows.Forms.Label()
        Me.lblNextBackup6 = New System.Windows.Forms.Label()
        Me.lblNextBackup5 = New System.Windows.Forms.Label()
        Me.lblNextBackup4 = New System.Windows.Forms.Label()
        Me.lblNextBackup3 = New System.Windows.Forms.Label()
        Me.lblNextBackup2 = New System.Windows.Forms.Label()
        Me.lblNextBackup1 = New System.Windows.Forms.Label()
        Me.lblNextBackup0 = New System.Windows.Forms.Label()
        Me.lblNothing = New System.Windows.Forms.Label()
        Me.txtLastDir = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtLastModified9 = New System.Windows.Forms.TextBox()
        Me.txtLastModified8 = New System.Windows.Forms.TextBox()
        Me.txtLastModified7 = New System.Windows.Forms.TextBox()
        Me.txtLastModified6 = New System.Windows.Forms.TextBox()
        Me.txtLastModified5 = New System.Windows.Forms.TextBox()
        Me.txtLastModified4 = New System.Windows.Forms.TextBox()
        Me.txtLastModified3 = New System.Windows.Forms.TextBox()
        Me.txtLastModified2 = New System.Windows.Forms.TextBox()
        Me.txtLastModified1 = New System.Windows.Forms.TextBox()
        Me.txtLastModified0 = New System.Windows.Forms.TextBox()
        Me.txtLastFileSize9 = New System.Windows.Forms.TextBox()
        Me.txtLastFileSize8 = New System.Windows.Forms.TextBox()
        Me.txtLastFileSize7 = New System.Windows.Forms.TextBox()
        Me.txtLastFileSize6 = New System.Windows.Forms.TextBox()
        Me.txtLastFileSize5 = New System.Windows.Forms.TextBox()
        Me.txtLastFileSize4 = New System.Windows.Forms.TextBox()
        Me.txtLastFileSize3 = New System.Windows.Forms.TextBox()
        Me.txtLastFileSize2 = New System.Windows.Forms.TextBox()
        Me.txtLastFileSize1 = New System.Windows.Forms.TextBox()
        Me.txtLastFileSize0 = New System.Windows.Forms.TextBox()
        Me.txtFileCount9 = New System.Windows.Forms.TextBox()
        Me.txtFileCount8 = New System.Windows.Forms.TextBox()
        Me.txtFileCount7 = New System.Windows.Forms.TextBox()
        Me.txtFileCount6 = New System.Windows.Forms.TextBox()
        Me.txtFileCount5 = New System.Windows.Forms.TextBox()
        Me.txtFileCount4 = New System.Windows.Forms.TextBox()
        Me.txtFileCount3 = New System.Windows.Forms.TextBox()
        Me.txtFileCount2 = New System.Windows.Forms.TextBox()
        Me.txtFileCount1 = New System.Windows.Forms.TextBox()
        Me.txtFileCount0 = New System.Windows.Forms.TextBox()
        Me.tmrBackup = New System.Windows.Forms.Timer(Me._components)
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(649, 287)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 31)
        Me.btnClose.TabIndex = 83
        Me.btnClose.Text = "&Close"
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(4, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 13)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "File"
        '
        'txtFileName0
        '
        Me.txtFileName0.Location = New System.Drawing.Point(7, 25)
        Me.txtFileName0.Name = "txtFileName0"
        Me.txtFileName0.ReadOnly = true
        Me.txtFileName0.Size = New System.Drawing.Size(112, 20)
        Me.txtFileName0.TabIndex = 34
        '
        'txtFilePath0
        '
        Me.txtFilePath0.Location = New System.Drawing.Point(46, 26)
        Me.txtFilePath0.Name = "txtFilePath0"
        Me.txtFilePath0.Size = New System.Drawing.Size(62, 20)
        Me.txtFilePath0.TabIndex = 35
        Me.txtFilePath0.Visible = false
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(172, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Action"
        '
        'cboAction0
        '
        Me.cboAction0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAction0.FormattingEnabled = true
        Me.cboAction0.Items.AddRange(New Object() {"Backup", "Delete"})
        Me.cboAction0.Location = New System.Drawing.Point(175, 25)
        Me.cboAction0.Name = "cboAction0"
        Me.cboAction0.Size = New System.Drawing.Size(82, 21)
        Me.cboAction0.TabIndex = 2
        '
        'btnBrowseFile0
        '
        Me.btnBrowseFile0.Image = CType(resources.GetObject("btnBrowseFile0.Image"),System.Drawing.Image)
        Me.btnBrowseFile0.Location = New System.Drawing.Point(121, 22)
        Me.btnBrowseFile0.Name = "btnBrowseFile0"
        Me.btnBrowseFile0.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseFile0.TabIndex = 0
        Me.btnBrowseFile0.UseVisualStyleBackColor = true
        '
        'btnClearFile0
        '
        Me.btnClearFile0.Image = CType(resources.GetObject("btnClearFile0.Image"),System.Drawing.Image)
        Me.btnClearFile0.Location = New System.Drawing.Point(147, 22)
        Me.btnClearFile0.Name = "btnClearFile0"
        Me.btnClearFile0.Size = New System.Drawing.Size(25, 25)
        Me.btnClearFile0.TabIndex = 1
        Me.btnClearFile0.UseVisualStyleBackColor = true
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(268, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 13)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "Backup Directory"
        '
        'txtToDirShort0
        '
        Me.txtToDirShort0.Location = New System.Drawing.Point(263, 25)
        Me.txtToDirShort0.Name = "txtToDirShort0"
        Me.txtToDirShort0.ReadOnly = true
        Me.txtToDirShort0.Size = New System.Drawing.Size(137, 20)
        Me.txtToDirShort0.TabIndex = 5
        Me.txtToDirShort0.Text = "Pending"
        '
        'cboSuffix0
        '
        Me.cboSuffix0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSuffix0.FormattingEnabled = true
        Me.cboSuffix0.Items.AddRange(New Object() {"(no date)", "YYMMDD", "YYYYMMDD", "YYYY-MM-DD", "DD-MMM-YYYY"})
        Me.cboSuffix0.Location = New System.Drawing.Point(434, 25)
        Me.cboSuffix0.Name = "cboSuffix0"
        Me.cboSuffix0.Size = New System.Drawing.Size(114, 21)
        Me.cboSuffix0.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(431, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "Date suffix"
        '
        'btnBrowseDir0
        '
        Me.btnBrowseDir0.Image = CType(resources.GetObject("btnBrowseDir0.Image"),System.Drawing.Image)
        Me.btnBrowseDir0.Location = New System.Drawing.Point(403, 23)
        Me.btnBrowseDir0.Name = "btnBrowseDir0"
        Me.btnBrowseDir0.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseDir0.TabIndex = 6
        Me.btnBrowseDir0.UseVisualStyleBackColor = true
        '
        'txtToDir0
        '
        Me.txtToDir0.Location = New System.Drawing.Point(298, 26)
        Me.txtToDir0.Name = "txtToDir0"
        Me.txtToDir0.Size = New System.Drawing.Size(62, 20)
        Me.txtToDir0.TabIndex = 4
        Me.txtToDir0.Visible = false
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(538, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 13)
        Me.Label4.TabIndex = 48
        Me.Label4.Text = "Freq"
        '
        'cboFreq0
        '
        Me.cboFreq0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFreq0.FormattingEnabled = true
        Me.cboFreq0.Items.AddRange(New Object() {"Daily", "BusDay", "Weekly", "Monthly", "A"&Global.Microsoft.VisualBasic.ChrW(29)&"Month", "M"&Global.Microsoft.VisualBasic.ChrW(29)&"Month", "J"&Global.Microsoft.VisualBasic.ChrW(29)&"Month", "Jan", "Apr", "Jul", "Oct", AppCore.StringTable.fv(5531)})
        Me.cboFreq0.Location = New System.Drawing.Point(554, 25)
        Me.cboFreq0.Name = "cboFreq0"
        Me.cboFreq0.Size = New System.Drawing.Size(57, 21)
        Me.cboFreq0.TabIndex = 8
        '
        'btnBackup0
        '
        Me.btnBackup0.Location = New System.Drawing.Point(617, 24)
        Me.btnBackup0.Name = "btnBackup0"
        Me.btnBackup0.Size = New System.Drawing.Size(41, 23)
        Me.btnBackup0.TabIndex = 10
        Me.btnBackup0.Text = "Run"
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Location = New System.Drawing.Point(614, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 13)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "Backup"
        '
        'txtNothing
        '
        Me.txtNothing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.txtNothing.Location = New System.Drawing.Point(217, 298)
        Me.txtNothing.Name = "txtNothing"
        Me.txtNothing.Size = New System.Drawing.Size(40, 20)
        Me.txtNothing.TabIndex = 54
        Me.txtNothing.Visible = false
        '
        'btnNothing
        '
        Me.btnNothing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnNothing.Location = New System.Drawing.Point(263, 295)
        Me.btnNothing.Name = "btnNothing"
        Me.btnNothing.Size = New System.Drawing.Size(25, 25)
        Me.btnNothing.TabIndex = 55
        Me.btnNothing.UseVisualStyleBackColor = true
        Me.btnNothing.Visible = false
        '
        'cboNothing
        '
        Me.cboNothing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.cboNothing.FormattingEnabled = true
        Me.cboNothing.Items.AddRange(New Object() {"(no date)", "YYMMDD", "YYYYMMDD", "YYYY-MM-DD", "DD-MMM-YYYY"})
        Me.cboNothing.Location = New System.Drawing.Point(294, 297)
        Me.cboNothing.Name = "cboNothing"
        Me.cboNothing.Size = New System.Drawing.Size(30, 21)
        Me.cboNothing.TabIndex = 56
        Me.cboNothing.Visible = false
        '
        'txtFileName9
        '
        Me.txtFileName9.Location = New System.Drawing.Point(7, 260)
        Me.txtFileName9.Name = "txtFileName9"
        Me.txtFileName9.ReadOnly = true
        Me.txtFileName9.Size = New System.Drawing.Size(112, 20)
        Me.txtFileName9.TabIndex = 65
        '
        'txtFileName8
        '
        Me.txtFileName8.Location = New System.Drawing.Point(7, 234)
        Me.txtFileName8.Name = "txtFileName8"
        Me.txtFileName8.ReadOnly = true
        Me.txtFileName8.Size = New System.Drawing.Size(112, 20)
        Me.txtFileName8.TabIndex = 64
        '
        'txtFileName7
        '
        Me.txtFileName7.Location = New System.Drawing.Point(7, 208)
        Me.txtFileName7.Name = "txtFileName7"
        Me.txtFileName7.ReadOnly = true
        Me.txtFileName7.Size = New System.Drawing.Size(112, 20)
        Me.txtFileName7.TabIndex = 63
        '
        'txtFileName6
        '
        Me.txtFileName6.Location = New System.Drawing.Point(7, 182)
        Me.txtFileName6.Name = "txtFileName6"
        Me.txtFileName6.ReadOnly = true
        Me.txtFileName6.Size = New System.Drawing.Size(112, 20)
        Me.txtFileName6.TabIndex = 62
        '
        'txtFileName5
        '
        Me.txtFileName5.Location = New System.Drawing.Point(7, 156)
        Me.txtFileName5.Name = "txtFileName5"
        Me.txtFileName5.ReadOnly = true
        Me.txtFileName5.Size = New System.Drawing.Size(112, 20)
        Me.txtFileName5.TabIndex = 61
        '
        'txtFileName4
        '
        Me.txtFileName4.Location = New System.Drawing.Point(7, 130)
        Me.txtFileName4.Name = "txtFileName4"
        Me.txtFileName4.ReadOnly = true
        Me.txtFileName4.Size = New System.Drawing.Size(112, 20)
        Me.txtFileName4.TabIndex = 60
        '
        'txtFileName3
        '
        Me.txtFileName3.Location = New System.Drawing.Point(7, 104)
        Me.txtFileName3.Name = "txtFileName3"
        Me.txtFileName3.ReadOnly = true
        Me.txtFileName3.Size = New System.Drawing.Size(112, 20)
        Me.txtFileName3.TabIndex = 59
        '
        'txtFileName2
        '
        Me.txtFileName2.Location = New System.Drawing.Point(7, 78)
        Me.txtFileName2.Name = "txtFileName2"
        Me.txtFileName2.ReadOnly = true
        Me.txtFileName2.Size = New System.Drawing.Size(112, 20)
        Me.txtFileName2.TabIndex = 58
        '
        'txtFileName1
        '
        Me.txtFileName1.Location = New System.Drawing.Point(7, 52)
        Me.txtFileName1.Name = "txtFileName1"
        Me.txtFileName1.ReadOnly = true
        Me.txtFileName1.Size = New System.Drawing.Size(112, 20)
        Me.txtFileName1.TabIndex = 57
        '
        'txtFilePath9
        '
        Me.txtFilePath9.Location = New System.Drawing.Point(46, 260)
        Me.txtFilePath9.Name = "txtFilePath9"
        Me.txtFilePath9.Size = New System.Drawing.Size(62, 20)
        Me.txtFilePath9.TabIndex = 74
        Me.txtFilePath9.Visible = false
        '
        'txtFilePath8
        '
        Me.txtFilePath8.Location = New System.Drawing.Point(46, 234)
        Me.txtFilePath8.Name = "txtFilePath8"
        Me.txtFilePath8.Size = New System.Drawing.Size(62, 20)
        Me.txtFilePath8.TabIndex = 73
        Me.txtFilePath8.Visible = false
        '
        'txtFilePath7
        '
        Me.txtFilePath7.Location = New System.Drawing.Point(46, 208)
        Me.txtFilePath7.Name = "txtFilePath7"
        Me.txtFilePath7.Size = New System.Drawing.Size(62, 20)
        Me.txtFilePath7.TabIndex = 72
        Me.txtFilePath7.Visible = false
        '
        'txtFilePath6
        '
        Me.txtFilePath6.Location = New System.Drawing.Point(46, 182)
        Me.txtFilePath6.Name = "txtFilePath6"
        Me.txtFilePath6.Size = New System.Drawing.Size(62, 20)
        Me.txtFilePath6.TabIndex = 71
        Me.txtFilePath6.Visible = false
        '
        'txtFilePath5
        '
        Me.txtFilePath5.Location = New System.Drawing.Point(46, 156)
        Me.txtFilePath5.Name = "txtFilePath5"
        Me.txtFilePath5.Size = New System.Drawing.Size(62, 20)
        Me.txtFilePath5.TabIndex = 70
        Me.txtFilePath5.Visible = false
        '
        'txtFilePath4
        '
        Me.txtFilePath4.Location = New System.Drawing.Point(46, 130)
        Me.txtFilePath4.Name = "txtFilePath4"
        Me.txtFilePath4.Size = New System.Drawing.Size(62, 20)
        Me.txtFilePath4.TabIndex = 69
        Me.txtFilePath4.Visible = false
        '
        'txtFilePath3
        '
        Me.txtFilePath3.Location = New System.Drawing.Point(46, 104)
        Me.txtFilePath3.Name = "txtFilePath3"
        Me.txtFilePath3.Size = New System.Drawing.Size(62, 20)
        Me.txtFilePath3.TabIndex = 68
        Me.txtFilePath3.Visible = false
        '
        'txtFilePath2
        '
        Me.txtFilePath2.Location = New System.Drawing.Point(46, 78)
        Me.txtFilePath2.Name = "txtFilePath2"
        Me.txtFilePath2.Size = New System.Drawing.Size(62, 20)
        Me.txtFilePath2.TabIndex = 67
        Me.txtFilePath2.Visible = false
        '
        'txtFilePath1
        '
        Me.txtFilePath1.Location = New System.Drawing.Point(46, 52)
        Me.txtFilePath1.Name = "txtFilePath1"
        Me.txtFilePath1.Size = New System.Drawing.Size(62, 20)
        Me.txtFilePath1.TabIndex = 66
        Me.txtFilePath1.Visible = false
        '
        'txtToDirShort9
        '
        Me.txtToDirShort9.Location = New System.Drawing.Point(263, 259)
        Me.txtToDirShort9.Name = "txtToDirShort9"
        Me.txtToDirShort9.ReadOnly = true
        Me.txtToDirShort9.Size = New System.Drawing.Size(137, 20)
        Me.txtToDirShort9.TabIndex = 83
        '
        'txtToDirShort8
        '
        Me.txtToDirShort8.Location = New System.Drawing.Point(263, 233)
        Me.txtToDirShort8.Name = "txtToDirShort8"
        Me.txtToDirShort8.ReadOnly = true
        Me.txtToDirShort8.Size = New System.Drawing.Size(137, 20)
        Me.txtToDirShort8.TabIndex = 82
        '
        'txtToDirShort7
        '
        Me.txtToDirShort7.Location = New System.Drawing.Point(263, 207)
        Me.txtToDirShort7.Name = "txtToDirShort7"
        Me.txtToDirShort7.ReadOnly = true
        Me.txtToDirShort7.Size = New System.Drawing.Size(137, 20)
        Me.txtToDirShort7.TabIndex = 81
        '
        'txtToDirShort6
        '
        Me.txtToDirShort6.Location = New System.Drawing.Point(263, 181)
        Me.txtToDirShort6.Name = "txtToDirShort6"
        Me.txtToDirShort6.ReadOnly = true
        Me.txtToDirShort6.Size = New System.Drawing.Size(137, 20)
        Me.txtToDirShort6.TabIndex = 80
        '
        'txtToDirShort5
        '
        Me.txtToDirShort5.Location = New System.Drawing.Point(263, 155)
        Me.txtToDirShort5.Name = "txtToDirShort5"
        Me.txtToDirShort5.ReadOnly = true
        Me.txtToDirShort5.Size = New System.Drawing.Size(137, 20)
        Me.txtToDirShort5.TabIndex = 79
        '
        'txtToDirShort4
        '
        Me.txtToDirShort4.Location = New System.Drawing.Point(263, 129)
        Me.txtToDirShort4.Name = "txtToDirShort4"
        Me.txtToDirShort4.ReadOnly = true
        Me.txtToDirShort4.Size = New System.Drawing.Size(137, 20)
        Me.txtToDirShort4.TabIndex = 78
        '
        'txtToDirShort3
        '
        Me.txtToDirShort3.Location = New System.Drawing.Point(263, 103)
        Me.txtToDirShort3.Name = "txtToDirShort3"
        Me.txtToDirShort3.ReadOnly = true
        Me.txtToDirShort3.Size = New System.Drawing.Size(137, 20)
        Me.txtToDirShort3.TabIndex = 77
        '
        'txtToDirShort2
        '
        Me.txtToDirShort2.Location = New System.Drawing.Point(263, 77)
        Me.txtToDirShort2.Name = "txtToDirShort2"
        Me.txtToDirShort2.ReadOnly = true
        Me.txtToDirShort2.Size = New System.Drawing.Size(137, 20)
        Me.txtToDirShort2.TabIndex = 76
        '
        'txtToDirShort1
        '
        Me.txtToDirShort1.Location = New System.Drawing.Point(263, 51)
        Me.txtToDirShort1.Name = "txtToDirShort1"
        Me.txtToDirShort1.ReadOnly = true
        Me.txtToDirShort1.Size = New System.Drawing.Size(137, 20)
        Me.txtToDirShort1.TabIndex = 75
        '
        'txtToDir9
        '
        Me.txtToDir9.Location = New System.Drawing.Point(298, 260)
        Me.txtToDir9.Name = "txtToDir9"
        Me.txtToDir9.Size = New System.Drawing.Size(62, 20)
        Me.txtToDir9.TabIndex = 93
        Me.txtToDir9.Visible = false
        '
        'txtToDir8
        '
        Me.txtToDir8.Location = New System.Drawing.Point(298, 234)
        Me.txtToDir8.Name = "txtToDir8"
        Me.txtToDir8.Size = New System.Drawing.Size(62, 20)
        Me.txtToDir8.TabIndex = 92
        Me.txtToDir8.Visible = false
        '
        'txtToDir7
        '
        Me.txtToDir7.Location = New System.Drawing.Point(298, 208)
        Me.txtToDir7.Name = "txtToDir7"
        Me.txtToDir7.Size = New System.Drawing.Size(62, 20)
        Me.txtToDir7.TabIndex = 91
        Me.txtToDir7.Visible = false
        '
        'txtToDir6
        '
        Me.txtToDir6.Location = New System.Drawing.Point(298, 182)
        Me.txtToDir6.Name = "txtToDir6"
        Me.txtToDir6.Size = New System.Drawing.Size(62, 20)
        Me.txtToDir6.TabIndex = 90
        Me.txtToDir6.Visible = false
        '
        'txtToDir5
        '
        Me.txtToDir5.Location = New System.Drawing.Point(298, 156)
        Me.txtToDir5.Name = "txtToDir5"
        Me.txtToDir5.Size = New System.Drawing.Size(62, 20)
        Me.txtToDir5.TabIndex = 89
        Me.txtToDir5.Visible = false
        '
        'txtToDir4
        '
        Me.txtToDir4.Location = New System.Drawing.Point(298, 130)
        Me.txtToDir4.Name = "txtToDir4"
        Me.txtToDir4.Size = New System.Drawing.Size(62, 20)
        Me.txtToDir4.TabIndex = 88
        Me.txtToDir4.Visible = false
        '
        'txtToDir3
        '
        Me.txtToDir3.Location = New System.Drawing.Point(298, 104)
        Me.txtToDir3.Name = "txtToDir3"
        Me.txtToDir3.Size = New System.Drawing.Size(62, 20)
        Me.txtToDir3.TabIndex = 87
        Me.txtToDir3.Visible = false
        '
        'txtToDir2
        '
        Me.txtToDir2.Location = New System.Drawing.Point(298, 78)
        Me.txtToDir2.Name = "txtToDir2"
        Me.txtToDir2.Size = New System.Drawing.Size(62, 20)
        Me.txtToDir2.TabIndex = 86
        Me.txtToDir2.Visible = false
        '
        'txtToDir1
        '
        Me.txtToDir1.Location = New System.Drawing.Point(298, 52)
        Me.txtToDir1.Name = "txtToDir1"
        Me.txtToDir1.Size = New System.Drawing.Size(62, 20)
        Me.txtToDir1.TabIndex = 85
        Me.txtToDir1.Visible = false
        '
        'btnBrowseFile9
        '
        Me.btnBrowseFile9.Image = CType(resources.GetObject("btnBrowseFile9.Image"),System.Drawing.Image)
        Me.btnBrowseFile9.Location = New System.Drawing.Point(121, 259)
        Me.btnBrowseFile9.Name = "btnBrowseFile9"
        Me.btnBrowseFile9.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseFile9.TabIndex = 75
        Me.btnBrowseFile9.UseVisualStyleBackColor = true
        '
        'btnBrowseFile8
        '
        Me.btnBrowseFile8.Image = CType(resources.GetObject("btnBrowseFile8.Image"),System.Drawing.Image)
        Me.btnBrowseFile8.Location = New System.Drawing.Point(121, 233)
        Me.btnBrowseFile8.Name = "btnBrowseFile8"
        Me.btnBrowseFile8.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseFile8.TabIndex = 67
        Me.btnBrowseFile8.UseVisualStyleBackColor = true
        '
        'btnBrowseFile7
        '
        Me.btnBrowseFile7.Image = CType(resources.GetObject("btnBrowseFile7.Image"),System.Drawing.Image)
        Me.btnBrowseFile7.Location = New System.Drawing.Point(121, 207)
        Me.btnBrowseFile7.Name = "btnBrowseFile7"
        Me.btnBrowseFile7.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseFile7.TabIndex = 59
        Me.btnBrowseFile7.UseVisualStyleBackColor = true
        '
        'btnBrowseFile6
        '
        Me.btnBrowseFile6.Image = CType(resources.GetObject("btnBrowseFile6.Image"),System.Drawing.Image)
        Me.btnBrowseFile6.Location = New System.Drawing.Point(121, 181)
        Me.btnBrowseFile6.Name = "btnBrowseFile6"
        Me.btnBrowseFile6.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseFile6.TabIndex = 51
        Me.btnBrowseFile6.UseVisualStyleBackColor = true
        '
        'btnBrowseFile5
        '
        Me.btnBrowseFile5.Image = CType(resources.GetObject("btnBrowseFile5.Image"),System.Drawing.Image)
        Me.btnBrowseFile5.Location = New System.Drawing.Point(121, 155)
        Me.btnBrowseFile5.Name = "btnBrowseFile5"
        Me.btnBrowseFile5.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseFile5.TabIndex = 43
        Me.btnBrowseFile5.UseVisualStyleBackColor = true
        '
        'btnBrowseFile4
        '
        Me.btnBrowseFile4.Image = CType(resources.GetObject("btnBrowseFile4.Image"),System.Drawing.Image)
        Me.btnBrowseFile4.Location = New System.Drawing.Point(121, 129)
        Me.btnBrowseFile4.Name = "btnBrowseFile4"
        Me.btnBrowseFile4.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseFile4.TabIndex = 35
        Me.btnBrowseFile4.UseVisualStyleBackColor = true
        '
        'btnBrowseFile3
        '
        Me.btnBrowseFile3.Image = CType(resources.GetObject("btnBrowseFile3.Image"),System.Drawing.Image)
        Me.btnBrowseFile3.Location = New System.Drawing.Point(121, 103)
        Me.btnBrowseFile3.Name = "btnBrowseFile3"
        Me.btnBrowseFile3.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseFile3.TabIndex = 27
        Me.btnBrowseFile3.UseVisualStyleBackColor = true
        '
        'btnBrowseFile2
        '
        Me.btnBrowseFile2.Image = CType(resources.GetObject("btnBrowseFile2.Image"),System.Drawing.Image)
        Me.btnBrowseFile2.Location = New System.Drawing.Point(121, 77)
        Me.btnBrowseFile2.Name = "btnBrowseFile2"
        Me.btnBrowseFile2.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseFile2.TabIndex = 19
        Me.btnBrowseFile2.UseVisualStyleBackColor = true
        '
        'btnBrowseFile1
        '
        Me.btnBrowseFile1.Image = CType(resources.GetObject("btnBrowseFile1.Image"),System.Drawing.Image)
        Me.btnBrowseFile1.Location = New System.Drawing.Point(121, 51)
        Me.btnBrowseFile1.Name = "btnBrowseFile1"
        Me.btnBrowseFile1.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseFile1.TabIndex = 11
        Me.btnBrowseFile1.UseVisualStyleBackColor = true
        '
        'btnBrowseDir9
        '
        Me.btnBrowseDir9.Image = CType(resources.GetObject("btnBrowseDir9.Image"),System.Drawing.Image)
        Me.btnBrowseDir9.Location = New System.Drawing.Point(403, 257)
        Me.btnBrowseDir9.Name = "btnBrowseDir9"
        Me.btnBrowseDir9.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseDir9.TabIndex = 78
        Me.btnBrowseDir9.UseVisualStyleBackColor = true
        '
        'btnBrowseDir8
        '
        Me.btnBrowseDir8.Image = CType(resources.GetObject("btnBrowseDir8.Image"),System.Drawing.Image)
        Me.btnBrowseDir8.Location = New System.Drawing.Point(403, 231)
        Me.btnBrowseDir8.Name = "btnBrowseDir8"
        Me.btnBrowseDir8.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseDir8.TabIndex = 70
        Me.btnBrowseDir8.UseVisualStyleBackColor = true
        '
        'btnBrowseDir7
        '
        Me.btnBrowseDir7.Image = CType(resources.GetObject("btnBrowseDir7.Image"),System.Drawing.Image)
        Me.btnBrowseDir7.Location = New System.Drawing.Point(403, 205)
        Me.btnBrowseDir7.Name = "btnBrowseDir7"
        Me.btnBrowseDir7.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseDir7.TabIndex = 62
        Me.btnBrowseDir7.UseVisualStyleBackColor = true
        '
        'btnBrowseDir6
        '
        Me.btnBrowseDir6.Image = CType(resources.GetObject("btnBrowseDir6.Image"),System.Drawing.Image)
        Me.btnBrowseDir6.Location = New System.Drawing.Point(403, 179)
        Me.btnBrowseDir6.Name = "btnBrowseDir6"
        Me.btnBrowseDir6.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseDir6.TabIndex = 54
        Me.btnBrowseDir6.UseVisualStyleBackColor = true
        '
        'btnBrowseDir5
        '
        Me.btnBrowseDir5.Image = CType(resources.GetObject("btnBrowseDir5.Image"),System.Drawing.Image)
        Me.btnBrowseDir5.Location = New System.Drawing.Point(403, 153)
        Me.btnBrowseDir5.Name = "btnBrowseDir5"
        Me.btnBrowseDir5.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseDir5.TabIndex = 46
        Me.btnBrowseDir5.UseVisualStyleBackColor = true
        '
        'btnBrowseDir4
        '
        Me.btnBrowseDir4.Image = CType(resources.GetObject("btnBrowseDir4.Image"),System.Drawing.Image)
        Me.btnBrowseDir4.Location = New System.Drawing.Point(403, 127)
        Me.btnBrowseDir4.Name = "btnBrowseDir4"
        Me.btnBrowseDir4.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseDir4.TabIndex = 38
        Me.btnBrowseDir4.UseVisualStyleBackColor = true
        '
        'btnBrowseDir3
        '
        Me.btnBrowseDir3.Image = CType(resources.GetObject("btnBrowseDir3.Image"),System.Drawing.Image)
        Me.btnBrowseDir3.Location = New System.Drawing.Point(403, 101)
        Me.btnBrowseDir3.Name = "btnBrowseDir3"
        Me.btnBrowseDir3.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseDir3.TabIndex = 30
        Me.btnBrowseDir3.UseVisualStyleBackColor = true
        '
        'btnBrowseDir2
        '
        Me.btnBrowseDir2.Image = CType(resources.GetObject("btnBrowseDir2.Image"),System.Drawing.Image)
        Me.btnBrowseDir2.Location = New System.Drawing.Point(403, 75)
        Me.btnBrowseDir2.Name = "btnBrowseDir2"
        Me.btnBrowseDir2.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseDir2.TabIndex = 22
        Me.btnBrowseDir2.UseVisualStyleBackColor = true
        '
        'btnBrowseDir1
        '
        Me.btnBrowseDir1.Image = CType(resources.GetObject("btnBrowseDir1.Image"),System.Drawing.Image)
        Me.btnBrowseDir1.Location = New System.Drawing.Point(403, 49)
        Me.btnBrowseDir1.Name = "btnBrowseDir1"
        Me.btnBrowseDir1.Size = New System.Drawing.Size(25, 25)
        Me.btnBrowseDir1.TabIndex = 14
        Me.btnBrowseDir1.UseVisualStyleBackColor = true
        '
        'btnClearFile9
        '
        Me.btnClearFile9.Image = CType(resources.GetObject("btnClearFile9.Image"),System.Drawing.Image)
        Me.btnClearFile9.Location = New System.Drawing.Point(147, 259)
        Me.btnClearFile9.Name = "btnClearFile9"
        Me.btnClearFile9.Size = New System.Drawing.Size(25, 25)
        Me.btnClearFile9.TabIndex = 76
        Me.btnClearFile9.UseVisualStyleBackColor = true
        '
        'btnClearFile8
        '
        Me.btnClearFile8.Image = CType(resources.GetObject("btnClearFile8.Image"),System.Drawing.Image)
        Me.btnClearFile8.Location = New System.Drawing.Point(147, 233)
        Me.btnClearFile8.Name = "btnClearFile8"
        Me.btnClearFile8.Size = New System.Drawing.Size(25, 25)
        Me.btnClearFile8.TabIndex = 68
        Me.btnClearFile8.UseVisualStyleBackColor = true
        '
        'btnClearFile7
        '
        Me.btnClearFile7.Image = CType(resources.GetObject("btnClearFile7.Image"),System.Drawing.Image)
        Me.btnClearFile7.Location = New System.Drawing.Point(147, 207)
        Me.btnClearFile7.Name = "btnClearFile7"
        Me.btnClearFile7.Size = New System.Drawing.Size(25, 25)
        Me.btnClearFile7.TabIndex = 60
        Me.btnClearFile7.UseVisualStyleBackColor = true
        '
        'btnClearFile6
        '
        Me.btnClearFile6.Image = CType(resources.GetObject("btnClearFile6.Image"),System.Drawing.Image)
        Me.btnClearFile6.Location = New System.Drawing.Point(147, 181)
        Me.btnClearFile6.Name = "btnClearFile6"
        Me.btnClearFile6.Size = New System.Drawing.Size(25, 25)
        Me.btnClearFile6.TabIndex = 52
        Me.btnClearFile6.UseVisualStyleBackColor = true
        '
        'btnClearFile5
        '
        Me.btnClearFile5.Image = CType(resources.GetObject("btnClearFile5.Image"),System.Drawing.Image)
        Me.btnClearFile5.Location = New System.Drawing.Point(147, 155)
        Me.btnClearFile5.Name = "btnClearFile5"
        Me.btnClearFile5.Size = New System.Drawing.Size(25, 25)
        Me.btnClearFile5.TabIndex = 44
        Me.btnClearFile5.UseVisualStyleBackColor = true
        '
        'btnClearFile4
        '
        Me.btnClearFile4.Image = CType(resources.GetObject("btnClearFile4.Image"),System.Drawing.Image)
        Me.btnClearFile4.Location = New System.Drawing.Point(147, 129)
        Me.btnClearFile4.Name = "btnClearFile4"
        Me.btnClearFile4.Size = New System.Drawing.Size(25, 25)
        Me.btnClearFile4.TabIndex = 36
        Me.btnClearFile4.UseVisualStyleBackColor = true
        '
        'btnClearFile3
        '
        Me.btnClearFile3.Image = CType(resources.GetObject("btnClearFile3.Image"),System.Drawing.Image)
        Me.btnClearFile3.Location = New System.Drawing.Point(147, 103)
        Me.btnClearFile3.Name = "btnClearFile3"
        Me.btnClearFile3.Size = New System.Drawing.Size(25, 25)
        Me.btnClearFile3.TabIndex = 28
        Me.btnClearFile3.UseVisualStyleBackColor = true
        '
        'btnClearFile2
        '
        Me.btnClearFile2.Image = CType(resources.GetObject("btnClearFile2.Image"),System.Drawing.Image)
        Me.btnClearFile2.Location = New System.Drawing.Point(147, 77)
        Me.btnClearFile2.Name = "btnClearFile2"
        Me.btnClearFile2.Size = New System.Drawing.Size(25, 25)
        Me.btnClearFile2.TabIndex = 20
        Me.btnClearFile2.UseVisualStyleBackColor = true
        '
        'btnClearFile1
        '
        Me.btnClearFile1.Image = CType(resources.GetObject("btnClearFile1.Image"),System.Drawing.Image)
        Me.btnClearFile1.Location = New System.Drawing.Point(147, 51)
        Me.btnClearFile1.Name = "btnClearFile1"
        Me.btnClearFile1.Size = New System.Drawing.Size(25, 25)
        Me.btnClearFile1.TabIndex = 12
        Me.btnClearFile1.UseVisualStyleBackColor = true
        '
        'cboAction9
        '
        Me.cboAction9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAction9.FormattingEnabled = true
        Me.cboAction9.Location = new System.Drawing.Point(175, 260)
        Me.cboAction9.Name = "cboAction9"
        Me.cboAction9.Size = New System.Drawing.Size(81, 21)
        Me.cboAction9.TabIndex = 77
        '
        'cboAction8
        '
        Me.cboAction8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAction8.FormattingEnabled = true
        Me.cboAction8.Location = new System.Drawing.Point(175, 234)
        Me.cboAction8.Name = "cboAction8"
        Me.cboAction8.Size = New System.Drawing.Size(81, 21)
        Me.cboAction8.TabIndex = 69
        '
        'cboAction7
        '
        Me.cboAction7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAction7.FormattingEnabled = true
        Me.cboAction7.Location = new System.Drawing.Point(175, 208)
        Me.cboAction7.Name = "cboAction7"
        Me.cboAction7.Size = New System.Drawing.Size(81, 21)
        Me.cboAction7.TabIndex = 61
        '
        'cboAction6
        '
        Me.cboAction6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAction6.FormattingEnabled = true
        Me.cboAction6.Location = new System.Drawing.Point(175, 182)
        Me.cboAction6.Name = "cboAction6"
        Me.cboAction6.Size = New System.Drawing.Size(81, 21)
        Me.cboAction6.TabIndex = 53
        '
        'cboAction5
        '
        Me.cboAction5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAction5.FormattingEnabled = true
        Me.cboAction5.Location = new System.Drawing.Point(175, 156)
        Me.cboAction5.Name = "cboAction5"
        Me.cboAction5.Size = New System.Drawing.Size(81, 21)
        Me.cboAction5.TabIndex = 45
        '
        'cboAction4
        '
        Me.cboAction4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAction4.FormattingEnabled = true
        Me.cboAction4.Location = new System.Drawing.Point(175, 130)
        Me.cboAction4.Name = "cboAction4"
        Me.cboAction4.Size = New System.Drawing.Size(81, 21)
        Me.cboAction4.TabIndex = 37
        '
        'cboAction3
        '
        Me.cboAction3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAction3.FormattingEnabled = true
        Me.cboAction3.Location = new System.Drawing.Point(175, 104)
        Me.cboAction3.Name = "cboAction3"
        Me.cboAction3.Size = New System.Drawing.Size(81, 21)
        Me.cboAction3.TabIndex = 29
        '
        'cboAction2
        '
        Me.cboAction2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAction2.FormattingEnabled = true
        Me.cboAction2.Location = new System.Drawing.Point(175, 78)
        Me.cboAction2.Name = "cboAction2"
        Me.cboAction2.Size = New System.Drawing.Size(81, 21)
        Me.cboAction2.TabIndex = 21
        '
        'cboAction1
        '
        Me.cboAction1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAction1.FormattingEnabled = true
        Me.cboAction1.Location = new System.Drawing.Point(175, 52)
        Me.cboAction1.Name = "cboAction1"
        Me.cboAction1.Size = New System.Drawing.Size(81, 21)
        Me.cboAction1.TabIndex = 13
        '
        'cboSuffix9
        '
        Me.cboSuffix9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSuffix9.FormattingEnabled = true
        Me.cboSuffix9.Location = new System.Drawing.Point(434, 258)
        Me.cboSuffix9.Name = "cboSuffix9"
        Me.cboSuffix9.Size = New System.Drawing.Size(114, 21)
        Me.cboSuffix9.TabIndex = 79
        '
        'cboSuffix8
        '
        Me.cboSuffix8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSuffix8.FormattingEnabled = true
        Me.cboSuffix8.Location = new System.Drawing.Point(434, 232)
        Me.cboSuffix8.Name = "cboSuffix8"
        Me.cboSuffix8.Size = New System.Drawing.Size(114, 21)
        Me.cboSuffix8.TabIndex = 71
        '
        'cboSuffix7
        '
        Me.cboSuffix7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSuffix7.FormattingEnabled = true
        Me.cboSuffix7.Location = new System.Drawing.Point(434, 206)
        Me.cboSuffix7.Name = "cboSuffix7"
        Me.cboSuffix7.Size = New System.Drawing.Size(114, 21)
        Me.cboSuffix7.TabIndex = 63
        '
        'cboSuffix6
        '
        Me.cboSuffix6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSuffix6.FormattingEnabled = true
        Me.cboSuffix6.Location = new System.Drawing.Point(434, 180)
        Me.cboSuffix6.Name = "cboSuffix6"
        Me.cboSuffix6.Size = New System.Drawing.Size(114, 21)
        Me.cboSuffix6.TabIndex = 55
        '
        'cboSuffix5
        '
        Me.cboSuffix5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSuffix5.FormattingEnabled = true
        Me.cboSuffix5.Location = new System.Drawing.Point(434, 154)
        Me.cboSuffix5.Name = "cboSuffix5"
        Me.cboSuffix5.Size = New System.Drawing.Size(114, 21)
        Me.cboSuffix5.TabIndex = 47
        '
        'cboSuffix4
        '
        Me.cboSuffix4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSuffix4.FormattingEnabled = true
        Me.cboSuffix4.Location = new System.Drawing.Point(434, 128)
        Me.cboSuffix4.Name = "cboSuffix4"
        Me.cboSuffix4.Size = New System.Drawing.Size(114, 21)
        Me.cboSuffix4.TabIndex = 39
        '
        'cboSuffix3
        '
        Me.cboSuffix3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSuffix3.FormattingEnabled = true
        Me.cboSuffix3.Location = new System.Drawing.Point(434, 102)
        Me.cboSuffix3.Name = "cboSuffix3"
        Me.cboSuffix3.Size = New System.Drawing.Size(114, 21)
        Me.cboSuffix3.TabIndex = 31
        '
        'cboSuffix2
        '
        Me.cboSuffix2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSuffix2.FormattingEnabled = true
        Me.cboSuffix2.Location = new System.Drawing.Point(434, 76)
        Me.cboSuffix2.Name = "cboSuffix2"
        Me.cboSuffix2.Size = New System.Drawing.Size(114, 21)
        Me.cboSuffix2.TabIndex = 23
        '
        'cboSuffix1
        '
        Me.cboSuffix1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSuffix1.FormattingEnabled = true
        Me.cboSuffix1.Location = new System.Drawing.Point(434, 50)
        Me.cboSuffix1.Name = "cboSuffix1"
        Me.cboSuffix1.Size = New System.Drawing.Size(114, 21)
        Me.cboSuffix1.TabIndex = 15
        '
        'cboFreq9
        '
        Me.cboFreq9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFreq9.FormattingEnabled = true
        Me.cboFreq9.Location = new System.Drawing.Point(554, 258)
        Me.cboFreq9.Name = "cboFreq9"
        Me.cboFreq9.Size = New System.Drawing.Size(57, 21)
        Me.cboFreq9.TabIndex = 80
        '
        'cboFreq8
        '
        Me.cboFreq8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFreq8.FormattingEnabled = true
        Me.cboFreq8.Location = new System.Drawing.Point(554, 232)
        Me.cboFreq8.Name = "cboFreq8"
        Me.cboFreq8.Size = New System.Drawing.Size(57, 21)
        Me.cboFreq8.TabIndex = 72
        '
        'cboFreq7
        '
        Me.cboFreq7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFreq7.FormattingEnabled = true
        Me.cboFreq7.Location = new System.Drawing.Point(554, 206)
        Me.cboFreq7.Name = "cboFreq7"
        Me.cboFreq7.Size = New System.Drawing.Size(57, 21)
        Me.cboFreq7.TabIndex = 64
        '
        'cboFreq6
        '
        Me.cboFreq6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFreq6.FormattingEnabled = true
        Me.cboFreq6.Location = new System.Drawing.Point(554, 180)
        Me.cboFreq6.Name = "cboFreq6"
        Me.cboFreq6.Size = New System.Drawing.Size(57, 21)
        Me.cboFreq6.TabIndex = 56
        '
        'cboFreq5
        '
        Me.cboFreq5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFreq5.FormattingEnabled = true
        Me.cboFreq5.Location = new System.Drawing.Point(554, 154)
        Me.cboFreq5.Name = "cboFreq5"
        Me.cboFreq5.Size = New System.Drawing.Size(57, 21)
        Me.cboFreq5.TabIndex = 48
        '
        'cboFreq4
        '
        Me.cboFreq4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFreq4.FormattingEnabled = true
        Me.cboFreq4.Location = new System.Drawing.Point(554, 128)
        Me.cboFreq4.Name = "cboFreq4"
        Me.cboFreq4.Size = New System.Drawing.Size(57, 21)
        Me.cboFreq4.TabIndex = 40
        '
        'cboFreq3
        '
        Me.cboFreq3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFreq3.FormattingEnabled = true
        Me.cboFreq3.Location = new System.Drawing.Point(554, 102)
        Me.cboFreq3.Name = "cboFreq3"
        Me.cboFreq3.Size = New System.Drawing.Size(57, 21)
        Me.cboFreq3.TabIndex = 32
        '
        'cboFreq2
        '
        Me.cboFreq2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFreq2.FormattingEnabled = true
        Me.cboFreq2.Location = new System.Drawing.Point(554, 76)
        Me.cboFreq2.Name = "cboFreq2"
        Me.cboFreq2.Size = New System.Drawing.Size(57, 21)
        Me.cboFreq2.TabIndex = 24
        '
        'cboFreq1
        '
        Me.cboFreq1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFreq1.FormattingEnabled = true
        Me.cboFreq1.Location = new System.Drawing.Point(554, 50)
        Me.cboFreq1.Name = "cboFreq1"
        Me.cboFreq1.Size = New System.Drawing.Size(57, 21)
        Me.cboFreq1.TabIndex = 16
        '
        'btnBackup9
        '
        Me.btnBackup9.Location = New System.Drawing.Point(617, 257)
        Me.btnBackup9.Name = "btnBackup9"
        Me.btnBackup9.Size = New System.Drawing.Size(41, 23)
        Me.btnBackup9.TabIndex = 82
        Me.btnBackup9.Text = "Run"
        '
        'btnBackup8
        '
        Me.btnBackup8.Location = New System.Drawing.Point(617, 231)
        Me.btnBackup8.Name = "btnBackup8"
        Me.btnBackup8.Size = New System.Drawing.Size(41, 23)
        Me.btnBackup8.TabIndex = 74
        Me.btnBackup8.Text = "Run"
        '
        'btnBackup7
        '
        Me.btnBackup7.Location = New System.Drawing.Point(617, 205)
        Me.btnBackup7.Name = "btnBackup7"
        Me.btnBackup7.Size = New System.Drawing.Size(41, 23)
        Me.btnBackup7.TabIndex = 66
        Me.btnBackup7.Text = "Run"
        '
        'btnBackup6
        '
        Me.btnBackup6.Location = New System.Drawing.Point(617, 179)
        Me.btnBackup6.Name = "btnBackup6"
        Me.btnBackup6.Size = New System.Drawing.Size(41, 23)
        Me.btnBackup6.TabIndex = 58
        Me.btnBackup6.Text = "Run"
        '
        'btnBackup5
        '
        Me.btnBackup5.Location = New System.Drawing.Point(617, 153)
        Me.btnBackup5.Name = "btnBackup5"
        Me.btnBackup5.Size = New System.Drawing.Size(41, 23)
        Me.btnBackup5.TabIndex = 50
        Me.btnBackup5.Text = "Run"
        '
        'btnBackup4
        '
        Me.btnBackup4.Location = New System.Drawing.Point(617, 127)
        Me.btnBackup4.Name = "btnBackup4"
        Me.btnBackup4.Size = New System.Drawing.Size(41, 23)
        Me.btnBackup4.TabIndex = 42
        Me.btnBackup4.Text = "Run"
        '
        'btnBackup3
        '
        Me.btnBackup3.Location = New System.Drawing.Point(617, 101)
        Me.btnBackup3.Name = "btnBackup3"
        Me.btnBackup3.Size = New System.Drawing.Size(41, 23)
        Me.btnBackup3.TabIndex = 34
        Me.btnBackup3.Text = "Run"
        '
        'btnBackup2
        '
        Me.btnBackup2.Location = New System.Drawing.Point(617, 75)
        Me.btnBackup2.Name = "btnBackup2"
        Me.btnBackup2.Size = New System.Drawing.Size(41, 23)
        Me.btnBackup2.TabIndex = 26
        Me.btnBackup2.Text = "Run"
        '
        'btnBackup1
        '
        Me.btnBackup1.Location = New System.Drawing.Point(617, 49)
        Me.btnBackup1.Name = "btnBackup1"
        Me.btnBackup1.Size = New System.Drawing.Size(41, 23)
        Me.btnBackup1.TabIndex = 18
        Me.btnBackup1.Text = "Run"
        '
        'Label8
        '
        Me.Label8.AutoSize = true
        Me.Label8.Location = New System.Drawing.Point(664, 6)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(62, 13)
        Me.Label8.TabIndex = 167
        Me.Label8.Text = "Next Backup"
        '
        'txtNextBackup
        '
        Me.txtNextBackup.Location = New System.Drawing.Point(442, 298)
        Me.txtNextBackup.Name = "txtNextBackup"
        Me.txtNextBackup.Size = New System.Drawing.Size(106, 20)
        Me.txtNextBackup.TabIndex = 168
        Me.txtNextBackup.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtNextBackup.Visible = false
        '
        'lblNextBackup9
        '
        Me.lblNextBackup9.AutoSize = true
        Me.lblNextBackup9.Location = New System.Drawing.Point(664, 262)
        Me.lblNextBackup9.Name = "lblNextBackup9"
        Me.lblNextBackup9.Size = New System.Drawing.Size(24, 13)
        Me.lblNextBackup9.TabIndex = 197
        Me.lblNextBackup9.Text = "lbl0"
        '
        'lblNextBackup8
        '
        Me.lblNextBackup8.AutoSize = true
        Me.lblNextBackup8.Location = New System.Drawing.Point(664, 236)
        Me.lblNextBackup8.Name = "lblNextBackup8"
        Me.lblNextBackup8.Size = New System.Drawing.Size(24, 13)
        Me.lblNextBackup8.TabIndex = 196
        Me.lblNextBackup8.Text = "lbl0"
        '
        'lblNextBackup7
        '
        Me.lblNextBackup7.AutoSize = true
        Me.lblNextBackup7.Location = New System.Drawing.Point(664, 210)
        Me.lblNextBackup7.Name = "lblNextBackup7"
        Me.lblNextBackup7.Size = New System.Drawing.Size(24, 13)
        Me.lblNextBackup7.TabIndex = 195
        Me.lblNextBackup7.Text = "lbl0"
        '
        'lblNextBackup6
        '
        Me.lblNextBackup6.AutoSize = true
        Me.lblNextBackup6.Location = New System.Drawing.Point(664, 184)
        Me.lblNextBackup6.Name = "lblNextBackup6"
        Me.lblNextBackup6.Size = New System.Drawing.Size(24, 13)
        Me.lblNextBackup6.TabIndex = 194
        Me.lblNextBackup6.Text = "lbl0"
        '
        'lblNextBackup5
        '
        Me.lblNextBackup5.AutoSize = true
        Me.lblNextBackup5.Location = New System.Drawing.Point(664, 158)
        Me.lblNextBackup5.Name = "lblNextBackup5"
        Me.lblNextBackup5.Size = New System.Drawing.Size(24, 13)
        Me.lblNextBackup5.TabIndex = 193
        Me.lblNextBackup5.Text = "lbl0"
        '
        'lblNextBackup4
        '
        Me.lblNextBackup4.AutoSize = true
        Me.lblNextBackup4.Location = New System.Drawing.Point(664, 132)
        Me.lblNextBackup4.Name = "lblNextBackup4"
        Me.lblNextBackup4.Size = New System.Drawing.Size(24, 13)
        Me.lblNextBackup4.TabIndex = 192
        Me.lblNextBackup4.Text = "lbl0"
        '
        'lblNextBackup3
        '
        Me.lblNextBackup3.AutoSize = true
        Me.lblNextBackup3.Location = New System.Drawing.Point(664, 106)
        Me.lblNextBackup3.Name = "lblNextBackup3"
        Me.lblNextBackup3.Size = New System.Drawing.Size(24, 13)
        Me.lblNextBackup3.TabIndex = 191
        Me.lblNextBackup3.Text = "lbl0"
        '
        'lblNextBackup2
        '
        Me.lblNextBackup2.AutoSize = true
        Me.lblNextBackup2.Location = New System.Drawing.Point(664, 80)
        Me.lblNextBackup2.Name = "lblNextBackup2"
        Me.lblNextBackup2.Size = New System.Drawing.Size(24, 13)
        Me.lblNextBackup2.TabIndex = 190
        Me.lblNextBackup2.Text = "lbl0"
        '
        'lblNextBackup1
        '
        Me.lblNextBackup1.AutoSize = true
        Me.lblNextBackup1.Location = New System.Drawing.Point(664, 54)
        Me.lblNextBackup1.Name = "lblNextBackup1"
        Me.lblNextBackup1.Size = New System.Drawing.Size(24, 13)
        Me.lblNextBackup1.TabIndex = 189
        Me.lblNextBackup1.Text = "lbl0"
        '
        'lblNextBackup0
        '
        Me.lblNextBackup0.AutoSize = true
        Me.lblNextBackup0.Location = New System.Drawing.Point(664, 28)
        Me.lblNextBackup0.Name = "lblNextBackup0"
        Me.lblNextBackup0.Size = New System.Drawing.Size(24, 13)
        Me.lblNextBackup0.TabIndex = 188
        Me.lblNextBackup0.Text = "lbl0"
        '
        'lblNothing
        '
        Me.lblNothing.AutoSize = true
        Me.lblNothing.Location = New System.Drawing.Point(330, 300)
        Me.lblNothing.Name = "lblNothing"
        Me.lblNothing.Size = New System.Drawing.Size(24, 13)
        Me.lblNothing.TabIndex = 198
        Me.lblNothing.Text = "lbl0"
        Me.lblNothing.Visible = false
        '
        'txtLastDir
        '
        Me.txtLastDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.txtLastDir.Location = New System.Drawing.Point(360, 296)
        Me.txtLastDir.Name = "txtLastDir"
        Me.txtLastDir.Size = New System.Drawing.Size(40, 20)
        Me.txtLastDir.TabIndex = 199
        Me.txtLastDir.Visible = false
        '
        'Label6
        '
        Me.Label6.AutoSize = true
        Me.Label6.Location = New System.Drawing.Point(12, 295)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(442, 13)
        Me.Label6.TabIndex = 200
        Me.Label6.Text = "Run"
        '
        'txtLastModified9
        '
        Me.txtLastModified9.Location = New System.Drawing.Point(694, 259)
        Me.txtLastModified9.Name = "txtLastModified9"
        Me.txtLastModified9.Size = New System.Drawing.Size(22, 20)
        Me.txtLastModified9.TabIndex = 210
        Me.txtLastModified9.Visible = false
        '
        'txtLastModified8
        '
        Me.txtLastModified8.Location = New System.Drawing.Point(694, 233)
        Me.txtLastModified8.Name = "txtLastModified8"
        Me.txtLastModified8.Size = New System.Drawing.Size(22, 20)
        Me.txtLastModified8.TabIndex = 209
        Me.txtLastModified8.Visible = false
        '
        'txtLastModified7
        '
        Me.txtLastModified7.Location = New System.Drawing.Point(694, 207)
        Me.txtLastModified7.Name = "txtLastModified7"
        Me.txtLastModified7.Size = New System.Drawing.Size(22, 20)
        Me.txtLastModified7.TabIndex = 208
        Me.txtLastModified7.Visible = false
        '
        'txtLastModified6
        '
        Me.txtLastModified6.Location = New System.Drawing.Point(694, 181)
        Me.txtLastModified6.Name = "txtLastModified6"
        Me.txtLastModified6.Size = New System.Drawing.Size(22, 20)
        Me.txtLastModified6.TabIndex = 207
        Me.txtLastModified6.Visible = false
        '
        'txtLastModified5
        '
        Me.txtLastModified5.Location = New System.Drawing.Point(694, 155)
        Me.txtLastModified5.Name = "txtLastModified5"
        Me.txtLastModified5.Size = New System.Drawing.Size(22, 20)
        Me.txtLastModified5.TabIndex = 206
        Me.txtLastModified5.Visible = false
        '
        'txtLastModified4
        '
        Me.txtLastModified4.Location = New System.Drawing.Point(694, 129)
        Me.txtLastModified4.Name = "txtLastModified4"
        Me.txtLastModified4.Size = New System.Drawing.Size(22, 20)
        Me.txtLastModified4.TabIndex = 205
        Me.txtLastModified4.Visible = false
        '
        'txtLastModified3
        '
        Me.txtLastModified3.Location = New System.Drawing.Point(694, 103)
        Me.txtLastModified3.Name = "txtLastModified3"
        Me.txtLastModified3.Size = New System.Drawing.Size(22, 20)
        Me.txtLastModified3.TabIndex = 204
        Me.txtLastModified3.Visible = false
        '
        'txtLastModified2
        '
        Me.txtLastModified2.Location = New System.Drawing.Point(694, 77)
        Me.txtLastModified2.Name = "txtLastModified2"
        Me.txtLastModified2.Size = New System.Drawing.Size(22, 20)
        Me.txtLastModified2.TabIndex = 203
        Me.txtLastModified2.Visible = false
        '
        'txtLastModified1
        '
        Me.txtLastModified1.Location = New System.Drawing.Point(694, 51)
        Me.txtLastModified1.Name = "txtLastModified1"
        Me.txtLastModified1.Size = New System.Drawing.Size(22, 20)
        Me.txtLastModified1.TabIndex = 202
        Me.txtLastModified1.Visible = false
        '
        'txtLastModified0
        '
        Me.txtLastModified0.Location = New System.Drawing.Point(704, 28)
        Me.txtLastModified0.Name = "txtLastModified0"
        Me.txtLastModified0.Size = New System.Drawing.Size(22, 20)
        Me.txtLastModified0.TabIndex = 201
        Me.txtLastModified0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtLastModified0.Visible = false
        '
        'txtLastFileSize9
        '
        Me.txtLastFileSize9.Location = New System.Drawing.Point(701, 258)
        Me.txtLastFileSize9.Name = "txtLastFileSize9"
        Me.txtLastFileSize9.Size = New System.Drawing.Size(22, 20)
        Me.txtLastFileSize9.TabIndex = 220
        Me.txtLastFileSize9.Visible = false
        '
        'txtLastFileSize8
        '
        Me.txtLastFileSize8.Location = New System.Drawing.Point(701, 232)
        Me.txtLastFileSize8.Name = "txtLastFileSize8"
        Me.txtLastFileSize8.Size = New System.Drawing.Size(22, 20)
        Me.txtLastFileSize8.TabIndex = 219
        Me.txtLastFileSize8.Visible = false
        '
        'txtLastFileSize7
        '
        Me.txtLastFileSize7.Location = New System.Drawing.Point(701, 206)
        Me.txtLastFileSize7.Name = "txtLastFileSize7"
        Me.txtLastFileSize7.Size = New System.Drawing.Size(22, 20)
        Me.txtLastFileSize7.TabIndex = 218
        Me.txtLastFileSize7.Visible = false
        '
        'txtLastFileSize6
        '
        Me.txtLastFileSize6.Location = New System.Drawing.Point(701, 180)
        Me.txtLastFileSize6.Name = "txtLastFileSize6"
        Me.txtLastFileSize6.Size = New System.Drawing.Size(22, 20)
        Me.txtLastFileSize6.TabIndex = 217
        Me.txtLastFileSize6.Visible = false
        '
        'txtLastFileSize5
        '
        Me.txtLastFileSize5.Location = New System.Drawing.Point(701, 154)
        Me.txtLastFileSize5.Name = "txtLastFileSize5"
        Me.txtLastFileSize5.Size = New System.Drawing.Size(22, 20)
        Me.txtLastFileSize5.TabIndex = 216
        Me.txtLastFileSize5.Visible = false
        '
        'txtLastFileSize4
        '
        Me.txtLastFileSize4.Location = New System.Drawing.Point(701, 128)
        Me.txtLastFileSize4.Name = "txtLastFileSize4"
        Me.txtLastFileSize4.Size = New System.Drawing.Size(22, 20)
        Me.txtLastFileSize4.TabIndex = 215
        Me.txtLastFileSize4.Visible = false
        '
        'txtLastFileSize3
        '
        Me.txtLastFileSize3.Location = New System.Drawing.Point(701, 102)
        Me.txtLastFileSize3.Name = "txtLastFileSize3"
        Me.txtLastFileSize3.Size = New System.Drawing.Size(22, 20)
        Me.txtLastFileSize3.TabIndex = 214
        Me.txtLastFileSize3.Visible = false
        '
        'txtLastFileSize2
        '
        Me.txtLastFileSize2.Location = New System.Drawing.Point(701, 76)
        Me.txtLastFileSize2.Name = "txtLastFileSize2"
        Me.txtLastFileSize2.Size = New System.Drawing.Size(22, 20)
        Me.txtLastFileSize2.TabIndex = 213
        Me.txtLastFileSize2.Visible = false
        '
        'txtLastFileSize1
        '
        Me.txtLastFileSize1.Location = New System.Drawing.Point(709, 56)
        Me.txtLastFileSize1.Name = "txtLastFileSize1"
        Me.txtLastFileSize1.Size = New System.Drawing.Size(22, 20)
        Me.txtLastFileSize1.TabIndex = 212
        Me.txtLastFileSize1.Visible = false
        '
        'txtLastFileSize0
        '
        Me.txtLastFileSize0.Location = New System.Drawing.Point(722, 28)
        Me.txtLastFileSize0.Name = "txtLastFileSize0"
        Me.txtLastFileSize0.Size = New System.Drawing.Size(22, 20)
        Me.txtLastFileSize0.TabIndex = 211
        Me.txtLastFileSize0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtLastFileSize0.Visible = false
        '
        'txtFileCount9
        '
        Me.txtFileCount9.Location = New System.Drawing.Point(704, 258)
        Me.txtFileCount9.Name = "txtFileCount9"
        Me.txtFileCount9.Size = New System.Drawing.Size(22, 20)
        Me.txtFileCount9.TabIndex = 230
        Me.txtFileCount9.Visible = false
        '
        'txtFileCount8
        '
        Me.txtFileCount8.Location = New System.Drawing.Point(704, 232)
        Me.txtFileCount8.Name = "txtFileCount8"
        Me.txtFileCount8.Size = New System.Drawing.Size(22, 20)
        Me.txtFileCount8.TabIndex = 229
        Me.txtFileCount8.Visible = false
        '
        'txtFileCount7
        '
        Me.txtFileCount7.Location = New System.Drawing.Point(704, 206)
        Me.txtFileCount7.Name = "txtFileCount7"
        Me.txtFileCount7.Size = New System.Drawing.Size(22, 20)
        Me.txtFileCount7.TabIndex = 228
        Me.txtFileCount7.Visible = false
        '
        'txtFileCount6
        '
        Me.txtFileCount6.Location = New System.Drawing.Point(704, 180)
        Me.txtFileCount6.Name = "txtFileCount6"
        Me.txtFileCount6.Size = New System.Drawing.Size(22, 20)
        Me.txtFileCount6.TabIndex = 227
        Me.txtFileCount6.Visible = false
        '
        'txtFileCount5
        '
        Me.txtFileCount5.Location = New System.Drawing.Point(704, 154)
        Me.txtFileCount5.Name = "txtFileCount5"
        Me.txtFileCount5.Size = New System.Drawing.Size(22, 20)
        Me.txtFileCount5.TabIndex = 226
        Me.txtFileCount5.Visible = false
        '
        'txtFileCount4
        '
        Me.txtFileCount4.Location = New System.Drawing.Point(704, 128)
        Me.txtFileCount4.Name = "txtFileCount4"
        Me.txtFileCount4.Size = New System.Drawing.Size(22, 20)
        Me.txtFileCount4.TabIndex = 225
        Me.txtFileCount4.Visible = false
        '
        'txtFileCount3
        '
        Me.txtFileCount3.Location = New System.Drawing.Point(704, 102)
        Me.txtFileCount3.Name = "txtFileCount3"
        Me.txtFileCount3.Size = New System.Drawing.Size(22, 20)
        Me.txtFileCount3.TabIndex = 224
        Me.txtFileCount3.Visible = false
        '
        'txtFileCount2
        '
        Me.txtFileCount2.Location = New System.Drawing.Point(704, 76)
        Me.txtFileCount2.Name = "txtFileCount2"
        Me.txtFileCount2.Size = New System.Drawing.Size(22, 20)
        Me.txtFileCount2.TabIndex = 223
        Me.txtFileCount2.Visible = false
        '
        'txtFileCount1
        '
        Me.txtFileCount1.Location = New System.Drawing.Point(722, 50)
        Me.txtFileCount1.Name = "txtFileCount1"
        Me.txtFileCount1.Size = New System.Drawing.Size(22, 20)
        Me.txtFileCount1.TabIndex = 222
        Me.txtFileCount1.Visible = false
        '
        'txtFileCount0
        '
        Me.txtFileCount0.Location = New System.Drawing.Point(722, 23)
        Me.txtFileCount0.Name = "txtFileCount0"
        Me.txtFileCount0.Size = New System.Drawing.Size(22, 20)
        Me.txtFileCount0.TabIndex = 221
        Me.txtFileCount0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtFileCount0.Visible = false
        '
        'tmrBackup
        '
        Me.tmrBackup.Interval = 1000
        '
        'frmAutoFileBackup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(743, 323)
        Me.Controls.Add(Me.txtFileCount9)
        Me.Controls.Add(Me.txtFileCount8)
        Me.Controls.Add(Me.txtFileCount7)
        Me.Controls.Add(Me.txtFileCount6)
        Me.Controls.Add(Me.txtFileCount5)
        Me.Controls.Add(Me.txtFileCount4)
        Me.Controls.Add(Me.txtFileCount3)
        Me.Controls.Add(Me.txtFileCount2)
        Me.Controls.Add(Me.txtFileCount1)
        Me.Controls.Add(Me.txtFileCount0)
        Me.Controls.Add(Me.txtLastFileSize9)
        Me.Controls.Add(Me.txtLastFileSize8)
        Me.Controls.Add(Me.txtLastFileSize7)
        Me.Controls.Add(Me.txtLastFileSize6)
        Me.Controls.Add(Me.txtLastFileSize5)
        Me.Controls.Add(Me.txtLastFileSize4)
        Me.Controls.Add(Me.txtLastFileSize3)
        Me.Controls.Add(Me.txtLastFileSize2)
        Me.Controls.Add(Me.txtLastFileSize1)
        Me.Controls.Add(Me.txtLastFileSize0)
        Me.Controls.Add(Me.txtLastModified9)
        Me.Controls.Add(Me.txtLastModified8)
        Me.Controls.Add(Me.txtLastModified7)
        Me.Controls.Add(Me.txtLastModified6)
        Me.Controls.Add(Me.txtLastModified5)
        Me.Controls.Add(Me.txtLastModified4)
        Me.Controls.Add(Me.txtLastModified3)
        Me.Controls.Add(Me.txtLastModified2)
        Me.Controls.Add(Me.txtLastModified1)
        Me.Controls.Add(Me.txtLastModified0)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtLastDir)
        Me.Controls.Add(Me.lblNothing)
        Me.Controls.Add(Me.lblNextBackup9)
        Me.Controls.Add(Me.lblNextBackup8)
        Me.Controls.Add(Me.lblNextBackup7)
        Me.Controls.Add(Me.lblNextBackup6)
        Me.Controls.Add(Me.lblNextBackup5)
        Me.Controls.Add(Me.lblNextBackup4)
        Me.Controls.Add(Me.lblNextBackup3)
        Me.Controls.Add(Me.lblNextBackup2)
        Me.Controls.Add(Me.lblNextBackup1)
        Me.Controls.Add(Me.lblNextBackup0)
        Me.Controls.Add(Me.txtNextBackup)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnBackup9)
        Me.Controls.Add(Me.btnBackup8)
        Me.Controls.Add(Me.btnBackup7)
        Me.Controls.Add(Me.btnBackup6)
        Me.Controls.Add(Me.btnBackup5)
        Me.Controls.Add(Me.btnBackup4)
        Me.Controls.Add(Me.btnBackup3)
        Me.Controls.Add(Me.btnBackup2)
        Me.Controls.Add(Me.btnBackup1)
        Me.Controls.Add(Me.cboFreq9)
        Me.Controls.Add(Me.cboFreq8)
        Me.Controls.Add(Me.cboFreq7)
        Me.Controls.Add(Me.cboFreq6)
        Me.Controls.Add(Me.cboFreq5)
        Me.Controls.Add(Me.cboFreq4)
        Me.Controls.Add(Me.cboFreq3)
        Me.Controls.Add(Me.cboFreq2)
        Me.Controls.Add(Me.cboFreq1)
        Me.Controls.Add(Me.cboSuffix9)
        Me.Controls.Add(Me.cboSuffix8)
        Me.Controls.Add(Me.cboSuffix7)
        Me.Controls.Add(Me.cboSuffix6)
        Me.Controls.Add(Me.cboSuffix5)
        Me.Controls.Add(Me.cboSuffix4)
        Me.Controls.Add(Me.cboSuffix3)
        Me.Controls.Add(Me.cboSuffix2)
        Me.Controls.Add(Me.cboSuffix1)
        Me.Controls.Add(Me.cboAction9)
        Me.Controls.Add(Me.cboAction8)
        Me.Controls.Add(Me.cboAction7)
        Me.Controls.Add(Me.cboAction6)
        Me.Controls.Add(Me.cboAction5)
        Me.Controls.Add(Me.cboAction4)
        Me.Controls.Add(Me.cboAction3)
        Me.Controls.Add(Me.cboAction2)
        Me.Controls.Add(Me.cboAction1)
        Me.Controls.Add(Me.btnClearFile9)
        Me.Controls.Add(Me.btnClearFile8)
        Me.Controls.Add(Me.btnClearFile7)
        Me.Controls.Add(Me.btnClearFile6)
        Me.Controls.Add(Me.btnClearFile5)
        Me.Controls.Add(Me.btnClearFile4)
        Me.Controls.Add(Me.btnClearFile3)
        Me.Controls.Add(Me.btnClearFile2)
        Me.Controls.Add(Me.btnClearFile1)
        Me.Controls.Add(Me.btnBrowseDir9)
        Me.Controls.Add(Me.btnBrowseDir8)
        Me.Controls.Add(Me.btnBrowseDir7)
        Me.Controls.Add(Me.btnBrowseDir6)
        Me.Controls.Add(Me.btnBrowseDir5)
        Me.Controls.Add(Me.btnBrowseDir4)
        Me.Controls.Add(Me.btnBrowseDir3)
        Me.Controls.Add(Me.btnBrowseDir2)
        Me.Controls.Add(Me.btnBrowseDir1)
        Me.Controls.Add(Me.btnBrowseFile9)
        Me.Controls.Add(Me.btnBrowseFile8)
        Me.Controls.Add(Me.btnBrowseFile7)
        Me.Controls.Add(Me.btnBrowseFile6)
        Me.Controls.Add(Me.btnBrowseFile5)
        Me.Controls.Add(Me.btnBrowseFile4)
        Me.Controls.Add(Me.btnBrowseFile3)
        Me.Controls.Add(Me.btnBrowseFile2)
        Me.Controls.Add(Me.btnBrowseFile1)
        Me.Controls.Add(Me.txtToDir9)
        Me.Controls.Add(Me.txtToDir8)
        Me.Controls.Add(Me.txtToDir7)
        Me.Controls.Add(Me.txtToDir6)
        Me.Controls.Add(Me.txtToDir5)
        Me.Controls.Add(Me.txtToDir4)
        Me.Controls.Add(Me.txtToDir3)
        Me.Controls.Add(Me.txtToDir2)
        Me.Controls.Add(Me.txtToDir1)
        Me.Controls.Add(Me.txtToDirShort9)
        Me.Controls.Add(Me.txtToDirShort8)
        Me.Controls.Add(Me.txtToDirShort7)
        Me.Controls.Add(Me.txtToDirShort6)
        Me.Controls.Add(Me.txtToDirShort5)
        Me.Controls.Add(Me.txtToDirShort4)
        Me.Controls.Add(Me.txtToDirShort3)
        Me.Controls.Add(Me.txtToDirShort2)
        Me.Controls.Add(Me.txtToDirShort1)
        Me.Controls.Add(Me.txtFilePath9)
        Me.Controls.Add(Me.txtFilePath8)
        Me.Controls.Add(Me.txtFilePath7)
        Me.Controls.Add(Me.txtFilePath6)
        Me.Controls.Add(Me.txtFilePath5)
        Me.Controls.Add(Me.txtFilePath4)
        Me.Controls.Add(Me.txtFilePath3)
        Me.Controls.Add(Me.txtFilePath2)
        Me.Controls.Add(Me.txtFilePath1)
        Me.Controls.Add(Me.txtFileName9)
        Me.Controls.Add(Me.txtFileName8)
        Me.Controls.Add(Me.txtFileName7)
        Me.Controls.Add(Me.txtFileName6)
        Me.Controls.Add(Me.txtFileName5)
        Me.Controls.Add(Me.txtFileName4)
        Me.Controls.Add(Me.txtFileName3)
        Me.Controls.Add(Me.txtFileName2)
        Me.Controls.Add(Me.txtFileName1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnBackup0)
        Me.Controls.Add(Me.cboFreq0)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtToDir0)
        Me.Controls.Add(Me.btnBrowseDir0)
        Me.Controls.Add(Me.cboSuffix0)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtToDirShort0)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnClearFile0)
        Me.Controls.Add(Me.btnBrowseFile0)
        Me.Controls.Add(Me.cboAction0)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtFilePath0)
        Me.Controls.Add(Me.txtFileName0)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.cboNothing)
        Me.Controls.Add(Me.btnNothing)
        Me.Controls.Add(Me.txtNothing)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "frmAutoFileBackup"
        Me.Text = "Backup files automatically"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

End Class
