Namespace Label
Partial Class frmReprint
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtNoOfLabel As System.Windows.Forms.TextBox
    Friend WithEvents lblNoOfLabel As System.Windows.Forms.Label
    Friend WithEvents pnlNoOfLabel As System.Windows.Forms.Panel
    Protected WithEvents pnlButton As System.Windows.Forms.Panel
    Protected WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents picSeparator As System.Windows.Forms.PictureBox
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents ffLabelPrinting As ucLabelPrinting.ucLabelPrinting
    Friend WithEvents grpBoxSetting As System.Windows.Forms.GroupBox
    Friend WithEvents lblLabelName As System.Windows.Forms.Label
    Friend WithEvents lblMoreCarat As System.Windows.Forms.Label
    Friend WithEvents lblMoreCounter As System.Windows.Forms.Label
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents lblUSN As System.Windows.Forms.Label
    Friend WithEvents ckbCarat As System.Windows.Forms.CheckBox
    Friend WithEvents ckbCounter As System.Windows.Forms.CheckBox
    Friend WithEvents ckbUseCustomDLL As System.Windows.Forms.CheckBox
    Friend WithEvents cmdPrinter As System.Windows.Forms.Button
    Friend WithEvents cboPrinter As FFComboBox.FFComboBox
    Friend WithEvents cboLabelName As FFComboBox.FFComboBox
    Friend WithEvents txtCustomDLL As System.Windows.Forms.TextBox
    Friend WithEvents txtSN As System.Windows.Forms.TextBox
    Friend WithEvents lvwLabel As System.Windows.Forms.ListView
    Friend WithEvents pnlinfo As System.Windows.Forms.Panel
    Friend WithEvents grpBoxConfigPrint As System.Windows.Forms.GroupBox
    Friend WithEvents grpBoxDefaultPrint As System.Windows.Forms.GroupBox
    Protected WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents optConfigPrint As System.Windows.Forms.RadioButton
    Friend WithEvents optDefaultPrint As System.Windows.Forms.RadioButton
    Friend WithEvents colLabelName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPrinter As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAddCarat As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAddCounter As System.Windows.Forms.ColumnHeader
    Friend WithEvents colUseCustomDLL As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCustomDLL As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtDefaultRemark As System.Windows.Forms.RichTextBox
    Friend WithEvents lblDefaultRemark As System.Windows.Forms.Label
    Friend WithEvents txtConfigRemark As System.Windows.Forms.RichTextBox
    Friend WithEvents lblConfigRemark As System.Windows.Forms.Label
    Friend WithEvents ckbGetStationPrinter As System.Windows.Forms.CheckBox
    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents lblUseCustomDll As System.Windows.Forms.Label
    Protected WithEvents cmdConfigPrint As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReprint))
        Me.pnlButton = New System.Windows.Forms.Panel
        Me.cmdClose = New System.Windows.Forms.Button
        Me.picSeparator = New System.Windows.Forms.PictureBox
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.ffLabelPrinting = New ucLabelPrinting.ucLabelPrinting
        Me.grpBoxSetting = New System.Windows.Forms.GroupBox
        Me.optConfigPrint = New System.Windows.Forms.RadioButton
        Me.optDefaultPrint = New System.Windows.Forms.RadioButton
        Me.pnlinfo = New System.Windows.Forms.Panel
        Me.grpBoxConfigPrint = New System.Windows.Forms.GroupBox
        Me.cmdConfigPrint = New System.Windows.Forms.Button
        Me.pnlNoOfLabel = New System.Windows.Forms.Panel
        Me.lblNoOfLabel = New System.Windows.Forms.Label
        Me.txtNoOfLabel = New System.Windows.Forms.TextBox
        Me.lblUseCustomDll = New System.Windows.Forms.Label
        Me.txtConfigRemark = New System.Windows.Forms.RichTextBox
        Me.lblConfigRemark = New System.Windows.Forms.Label
        Me.ckbGetStationPrinter = New System.Windows.Forms.CheckBox
        Me.lblLabelName = New System.Windows.Forms.Label
        Me.lblMoreCarat = New System.Windows.Forms.Label
        Me.lblMoreCounter = New System.Windows.Forms.Label
        Me.lblPrinter = New System.Windows.Forms.Label
        Me.lblUSN = New System.Windows.Forms.Label
        Me.ckbCarat = New System.Windows.Forms.CheckBox
        Me.ckbCounter = New System.Windows.Forms.CheckBox
        Me.ckbUseCustomDLL = New System.Windows.Forms.CheckBox
        Me.cmdPrinter = New System.Windows.Forms.Button
        Me.cboPrinter = New FFComboBox.FFComboBox
        Me.cboLabelName = New FFComboBox.FFComboBox
        Me.txtCustomDLL = New System.Windows.Forms.TextBox
        Me.txtSN = New System.Windows.Forms.TextBox
        Me.grpBoxDefaultPrint = New System.Windows.Forms.GroupBox
        Me.txtDefaultRemark = New System.Windows.Forms.RichTextBox
        Me.lblDefaultRemark = New System.Windows.Forms.Label
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.txtSerialNumber = New System.Windows.Forms.TextBox
        Me.lblSerialNumber = New System.Windows.Forms.Label
        Me.lvwLabel = New System.Windows.Forms.ListView
        Me.colLabelName = New System.Windows.Forms.ColumnHeader
        Me.colPrinter = New System.Windows.Forms.ColumnHeader
        Me.colAddCarat = New System.Windows.Forms.ColumnHeader
        Me.colAddCounter = New System.Windows.Forms.ColumnHeader
        Me.colUseCustomDLL = New System.Windows.Forms.ColumnHeader
        Me.colCustomDLL = New System.Windows.Forms.ColumnHeader
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlButton.SuspendLayout()
        CType(Me.picSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBoxSetting.SuspendLayout()
        Me.pnlinfo.SuspendLayout()
        Me.grpBoxConfigPrint.SuspendLayout()
        Me.pnlNoOfLabel.SuspendLayout()
        Me.grpBoxDefaultPrint.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButton
        '
        Me.pnlButton.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
        Me.pnlButton.Controls.Add(Me.cmdClose)
        Me.pnlButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButton.Location = New System.Drawing.Point(0, 468)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(506, 32)
        Me.pnlButton.TabIndex = 149
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdClose.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.Color.Black
        Me.cmdClose.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdClose.Location = New System.Drawing.Point(408, 4)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 24)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'picSeparator
        '
        Me.picSeparator.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picSeparator.Dock = System.Windows.Forms.DockStyle.Top
        Me.picSeparator.Location = New System.Drawing.Point(0, 64)
        Me.picSeparator.Name = "picSeparator"
        Me.picSeparator.Size = New System.Drawing.Size(506, 4)
        Me.picSeparator.TabIndex = 146
        Me.picSeparator.TabStop = False
        '
        'picLogo
        '
        Me.picLogo.BackColor = System.Drawing.SystemColors.Window
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(24, 8)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(48, 48)
        Me.picLogo.TabIndex = 144
        Me.picLogo.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Navy
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(506, 64)
        Me.lblTitle.TabIndex = 145
        Me.lblTitle.Text = "Reprint Label"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ffLabelPrinting
        '
        Me.ffLabelPrinting.CustomLabelDLLName = Nothing
        Me.ffLabelPrinting.Location = New System.Drawing.Point(24, 424)
        Me.ffLabelPrinting.Name = "ffLabelPrinting"
        Me.ffLabelPrinting.Size = New System.Drawing.Size(88, 32)
        Me.ffLabelPrinting.TabIndex = 160
        Me.ffLabelPrinting.UseCustomLabelDLL = False
        '
        'grpBoxSetting
        '
        Me.grpBoxSetting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpBoxSetting.Controls.Add(Me.optConfigPrint)
        Me.grpBoxSetting.Controls.Add(Me.optDefaultPrint)
        Me.grpBoxSetting.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpBoxSetting.Location = New System.Drawing.Point(6, 72)
        Me.grpBoxSetting.Name = "grpBoxSetting"
        Me.grpBoxSetting.Size = New System.Drawing.Size(495, 52)
        Me.grpBoxSetting.TabIndex = 167
        Me.grpBoxSetting.TabStop = False
        Me.grpBoxSetting.Text = "Settings"
        '
        'optConfigPrint
        '
        Me.optConfigPrint.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optConfigPrint.Location = New System.Drawing.Point(216, 16)
        Me.optConfigPrint.Name = "optConfigPrint"
        Me.optConfigPrint.Size = New System.Drawing.Size(184, 24)
        Me.optConfigPrint.TabIndex = 1
        Me.optConfigPrint.Text = "Configurable Printing"
        '
        'optDefaultPrint
        '
        Me.optDefaultPrint.Checked = True
        Me.optDefaultPrint.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDefaultPrint.Location = New System.Drawing.Point(40, 16)
        Me.optDefaultPrint.Name = "optDefaultPrint"
        Me.optDefaultPrint.Size = New System.Drawing.Size(160, 24)
        Me.optDefaultPrint.TabIndex = 0
        Me.optDefaultPrint.TabStop = True
        Me.optDefaultPrint.Text = "Default Printing"
        '
        'pnlinfo
        '
        Me.pnlinfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlinfo.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
        Me.pnlinfo.Controls.Add(Me.grpBoxConfigPrint)
        Me.pnlinfo.Controls.Add(Me.grpBoxDefaultPrint)
        Me.pnlinfo.Location = New System.Drawing.Point(6, 123)
        Me.pnlinfo.Name = "pnlinfo"
        Me.pnlinfo.Size = New System.Drawing.Size(495, 337)
        Me.pnlinfo.TabIndex = 168
        '
        'grpBoxConfigPrint
        '
        Me.grpBoxConfigPrint.Controls.Add(Me.cmdConfigPrint)
        Me.grpBoxConfigPrint.Controls.Add(Me.pnlNoOfLabel)
        Me.grpBoxConfigPrint.Controls.Add(Me.lblUseCustomDll)
        Me.grpBoxConfigPrint.Controls.Add(Me.txtConfigRemark)
        Me.grpBoxConfigPrint.Controls.Add(Me.lblConfigRemark)
        Me.grpBoxConfigPrint.Controls.Add(Me.ckbGetStationPrinter)
        Me.grpBoxConfigPrint.Controls.Add(Me.lblLabelName)
        Me.grpBoxConfigPrint.Controls.Add(Me.lblMoreCarat)
        Me.grpBoxConfigPrint.Controls.Add(Me.lblMoreCounter)
        Me.grpBoxConfigPrint.Controls.Add(Me.lblPrinter)
        Me.grpBoxConfigPrint.Controls.Add(Me.lblUSN)
        Me.grpBoxConfigPrint.Controls.Add(Me.ckbCarat)
        Me.grpBoxConfigPrint.Controls.Add(Me.ckbCounter)
        Me.grpBoxConfigPrint.Controls.Add(Me.ckbUseCustomDLL)
        Me.grpBoxConfigPrint.Controls.Add(Me.cmdPrinter)
        Me.grpBoxConfigPrint.Controls.Add(Me.cboPrinter)
        Me.grpBoxConfigPrint.Controls.Add(Me.cboLabelName)
        Me.grpBoxConfigPrint.Controls.Add(Me.txtCustomDLL)
        Me.grpBoxConfigPrint.Controls.Add(Me.txtSN)
        Me.grpBoxConfigPrint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBoxConfigPrint.Location = New System.Drawing.Point(0, 0)
        Me.grpBoxConfigPrint.Name = "grpBoxConfigPrint"
        Me.grpBoxConfigPrint.Size = New System.Drawing.Size(495, 337)
        Me.grpBoxConfigPrint.TabIndex = 161
        Me.grpBoxConfigPrint.TabStop = False
        '
        'cmdConfigPrint
        '
        Me.cmdConfigPrint.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdConfigPrint.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
        Me.cmdConfigPrint.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdConfigPrint.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConfigPrint.ForeColor = System.Drawing.Color.Black
        Me.cmdConfigPrint.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdConfigPrint.Location = New System.Drawing.Point(402, 303)
        Me.cmdConfigPrint.Name = "cmdConfigPrint"
        Me.cmdConfigPrint.Size = New System.Drawing.Size(80, 24)
        Me.cmdConfigPrint.TabIndex = 164
        Me.cmdConfigPrint.Text = "Print"
        Me.cmdConfigPrint.UseVisualStyleBackColor = False
        '
        'pnlNoOfLabel
        '
        Me.pnlNoOfLabel.Controls.Add(Me.lblNoOfLabel)
        Me.pnlNoOfLabel.Controls.Add(Me.txtNoOfLabel)
        Me.pnlNoOfLabel.Location = New System.Drawing.Point(3, 305)
        Me.pnlNoOfLabel.Name = "pnlNoOfLabel"
        Me.pnlNoOfLabel.Size = New System.Drawing.Size(486, 63)
        Me.pnlNoOfLabel.TabIndex = 167
        Me.pnlNoOfLabel.Visible = False
        '
        'lblNoOfLabel
        '
        Me.lblNoOfLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblNoOfLabel.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoOfLabel.ForeColor = System.Drawing.Color.Black
        Me.lblNoOfLabel.Location = New System.Drawing.Point(13, 14)
        Me.lblNoOfLabel.Name = "lblNoOfLabel"
        Me.lblNoOfLabel.Size = New System.Drawing.Size(113, 33)
        Me.lblNoOfLabel.TabIndex = 165
        Me.lblNoOfLabel.Text = "Number of Label "
        '
        'txtNoOfLabel
        '
        Me.txtNoOfLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNoOfLabel.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNoOfLabel.Location = New System.Drawing.Point(140, 12)
        Me.txtNoOfLabel.Name = "txtNoOfLabel"
        Me.txtNoOfLabel.Size = New System.Drawing.Size(336, 23)
        Me.txtNoOfLabel.TabIndex = 166
        '
        'lblUseCustomDll
        '
        Me.lblUseCustomDll.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUseCustomDll.Location = New System.Drawing.Point(16, 166)
        Me.lblUseCustomDll.Name = "lblUseCustomDll"
        Me.lblUseCustomDll.Size = New System.Drawing.Size(96, 40)
        Me.lblUseCustomDll.TabIndex = 163
        Me.lblUseCustomDll.Text = "Use Custom DLL"
        '
        'txtConfigRemark
        '
        Me.txtConfigRemark.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConfigRemark.Font = New System.Drawing.Font("Verdana", 9.75!)
        Me.txtConfigRemark.Location = New System.Drawing.Point(144, 210)
        Me.txtConfigRemark.Name = "txtConfigRemark"
        Me.txtConfigRemark.Size = New System.Drawing.Size(336, 40)
        Me.txtConfigRemark.TabIndex = 10
        Me.txtConfigRemark.Text = ""
        '
        'lblConfigRemark
        '
        Me.lblConfigRemark.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblConfigRemark.Location = New System.Drawing.Point(16, 213)
        Me.lblConfigRemark.Name = "lblConfigRemark"
        Me.lblConfigRemark.Size = New System.Drawing.Size(88, 16)
        Me.lblConfigRemark.TabIndex = 161
        Me.lblConfigRemark.Text = "Remark"
        '
        'ckbGetStationPrinter
        '
        Me.ckbGetStationPrinter.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckbGetStationPrinter.Location = New System.Drawing.Point(144, 83)
        Me.ckbGetStationPrinter.Name = "ckbGetStationPrinter"
        Me.ckbGetStationPrinter.Size = New System.Drawing.Size(280, 24)
        Me.ckbGetStationPrinter.TabIndex = 5
        Me.ckbGetStationPrinter.Text = "Get Station Configuration Printer"
        '
        'lblLabelName
        '
        Me.lblLabelName.AutoSize = True
        Me.lblLabelName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabelName.Location = New System.Drawing.Point(16, 122)
        Me.lblLabelName.Name = "lblLabelName"
        Me.lblLabelName.Size = New System.Drawing.Size(93, 16)
        Me.lblLabelName.TabIndex = 147
        Me.lblLabelName.Text = "Label Name"
        '
        'lblMoreCarat
        '
        Me.lblMoreCarat.AutoSize = True
        Me.lblMoreCarat.BackColor = System.Drawing.Color.Transparent
        Me.lblMoreCarat.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMoreCarat.ForeColor = System.Drawing.Color.Black
        Me.lblMoreCarat.Location = New System.Drawing.Point(360, 20)
        Me.lblMoreCarat.Name = "lblMoreCarat"
        Me.lblMoreCarat.Size = New System.Drawing.Size(88, 16)
        Me.lblMoreCarat.TabIndex = 154
        Me.lblMoreCarat.Text = "More Carat"
        '
        'lblMoreCounter
        '
        Me.lblMoreCounter.AutoSize = True
        Me.lblMoreCounter.BackColor = System.Drawing.Color.Transparent
        Me.lblMoreCounter.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMoreCounter.ForeColor = System.Drawing.Color.Black
        Me.lblMoreCounter.Location = New System.Drawing.Point(216, 20)
        Me.lblMoreCounter.Name = "lblMoreCounter"
        Me.lblMoreCounter.Size = New System.Drawing.Size(106, 16)
        Me.lblMoreCounter.TabIndex = 155
        Me.lblMoreCounter.Text = "More Counter"
        '
        'lblPrinter
        '
        Me.lblPrinter.AutoSize = True
        Me.lblPrinter.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinter.Location = New System.Drawing.Point(16, 52)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(103, 16)
        Me.lblPrinter.TabIndex = 157
        Me.lblPrinter.Text = "Printer Name"
        '
        'lblUSN
        '
        Me.lblUSN.BackColor = System.Drawing.Color.Transparent
        Me.lblUSN.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUSN.ForeColor = System.Drawing.Color.Black
        Me.lblUSN.Location = New System.Drawing.Point(16, 268)
        Me.lblUSN.Name = "lblUSN"
        Me.lblUSN.Size = New System.Drawing.Size(113, 40)
        Me.lblUSN.TabIndex = 148
        Me.lblUSN.Text = "Serial Number "
        '
        'ckbCarat
        '
        Me.ckbCarat.Location = New System.Drawing.Point(335, 20)
        Me.ckbCarat.Name = "ckbCarat"
        Me.ckbCarat.Size = New System.Drawing.Size(16, 16)
        Me.ckbCarat.TabIndex = 3
        Me.ckbCarat.Text = "CheckBox2"
        '
        'ckbCounter
        '
        Me.ckbCounter.Location = New System.Drawing.Point(192, 20)
        Me.ckbCounter.Name = "ckbCounter"
        Me.ckbCounter.Size = New System.Drawing.Size(16, 16)
        Me.ckbCounter.TabIndex = 2
        Me.ckbCounter.Text = "CheckBox1"
        '
        'ckbUseCustomDLL
        '
        Me.ckbUseCustomDLL.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckbUseCustomDLL.Location = New System.Drawing.Point(144, 166)
        Me.ckbUseCustomDLL.Name = "ckbUseCustomDLL"
        Me.ckbUseCustomDLL.Size = New System.Drawing.Size(23, 24)
        Me.ckbUseCustomDLL.TabIndex = 8
        '
        'cmdPrinter
        '
        Me.cmdPrinter.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrinter.Location = New System.Drawing.Point(440, 83)
        Me.cmdPrinter.Name = "cmdPrinter"
        Me.cmdPrinter.Size = New System.Drawing.Size(40, 24)
        Me.cmdPrinter.TabIndex = 6
        Me.cmdPrinter.Text = "...."
        '
        'cboPrinter
        '
        Me.cboPrinter.ButtonColor = System.Drawing.SystemColors.Control
        Me.cboPrinter.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPrinter.ItemHeight = 16
        Me.cboPrinter.Location = New System.Drawing.Point(144, 52)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(336, 24)
        Me.cboPrinter.TabIndex = 4
        '
        'cboLabelName
        '
        Me.cboLabelName.ButtonColor = System.Drawing.SystemColors.Control
        Me.cboLabelName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLabelName.ItemHeight = 16
        Me.cboLabelName.Location = New System.Drawing.Point(144, 122)
        Me.cboLabelName.Name = "cboLabelName"
        Me.cboLabelName.Size = New System.Drawing.Size(336, 24)
        Me.cboLabelName.TabIndex = 7
        '
        'txtCustomDLL
        '
        Me.txtCustomDLL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCustomDLL.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCustomDLL.Location = New System.Drawing.Point(176, 166)
        Me.txtCustomDLL.Name = "txtCustomDLL"
        Me.txtCustomDLL.Size = New System.Drawing.Size(304, 23)
        Me.txtCustomDLL.TabIndex = 9
        '
        'txtSN
        '
        Me.txtSN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSN.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSN.Location = New System.Drawing.Point(144, 268)
        Me.txtSN.Name = "txtSN"
        Me.txtSN.Size = New System.Drawing.Size(336, 23)
        Me.txtSN.TabIndex = 11
        '
        'grpBoxDefaultPrint
        '
        Me.grpBoxDefaultPrint.Controls.Add(Me.txtDefaultRemark)
        Me.grpBoxDefaultPrint.Controls.Add(Me.lblDefaultRemark)
        Me.grpBoxDefaultPrint.Controls.Add(Me.cmdPrint)
        Me.grpBoxDefaultPrint.Controls.Add(Me.txtSerialNumber)
        Me.grpBoxDefaultPrint.Controls.Add(Me.lblSerialNumber)
        Me.grpBoxDefaultPrint.Controls.Add(Me.lvwLabel)
        Me.grpBoxDefaultPrint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBoxDefaultPrint.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpBoxDefaultPrint.Location = New System.Drawing.Point(0, 0)
        Me.grpBoxDefaultPrint.Name = "grpBoxDefaultPrint"
        Me.grpBoxDefaultPrint.Size = New System.Drawing.Size(495, 337)
        Me.grpBoxDefaultPrint.TabIndex = 169
        Me.grpBoxDefaultPrint.TabStop = False
        '
        'txtDefaultRemark
        '
        Me.txtDefaultRemark.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultRemark.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDefaultRemark.Font = New System.Drawing.Font("Verdana", 9.75!)
        Me.txtDefaultRemark.Location = New System.Drawing.Point(16, 248)
        Me.txtDefaultRemark.Name = "txtDefaultRemark"
        Me.txtDefaultRemark.Size = New System.Drawing.Size(466, 47)
        Me.txtDefaultRemark.TabIndex = 10
        Me.txtDefaultRemark.Text = ""
        '
        'lblDefaultRemark
        '
        Me.lblDefaultRemark.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblDefaultRemark.Location = New System.Drawing.Point(16, 224)
        Me.lblDefaultRemark.Name = "lblDefaultRemark"
        Me.lblDefaultRemark.Size = New System.Drawing.Size(64, 16)
        Me.lblDefaultRemark.TabIndex = 9
        Me.lblDefaultRemark.Text = "Remark"
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdPrint.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
        Me.cmdPrint.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdPrint.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.Color.Black
        Me.cmdPrint.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdPrint.Location = New System.Drawing.Point(402, 303)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(80, 24)
        Me.cmdPrint.TabIndex = 11
        Me.cmdPrint.Text = "Print"
        Me.cmdPrint.UseVisualStyleBackColor = False
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtSerialNumber.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSerialNumber.Location = New System.Drawing.Point(16, 43)
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.Size = New System.Drawing.Size(464, 23)
        Me.txtSerialNumber.TabIndex = 7
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblSerialNumber.Location = New System.Drawing.Point(16, 16)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Size = New System.Drawing.Size(136, 24)
        Me.lblSerialNumber.TabIndex = 6
        Me.lblSerialNumber.Text = "Serial Number"
        '
        'lvwLabel
        '
        Me.lvwLabel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwLabel.CheckBoxes = True
        Me.lvwLabel.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colLabelName, Me.colPrinter, Me.colAddCarat, Me.colAddCounter, Me.colUseCustomDLL, Me.colCustomDLL})
        Me.lvwLabel.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwLabel.FullRowSelect = True
        Me.lvwLabel.LabelEdit = True
        Me.lvwLabel.Location = New System.Drawing.Point(16, 75)
        Me.lvwLabel.MultiSelect = False
        Me.lvwLabel.Name = "lvwLabel"
        Me.lvwLabel.Size = New System.Drawing.Size(466, 148)
        Me.lvwLabel.SmallImageList = Me.imgList
        Me.lvwLabel.TabIndex = 8
        Me.lvwLabel.UseCompatibleStateImageBehavior = False
        Me.lvwLabel.View = System.Windows.Forms.View.Details
        '
        'colLabelName
        '
        Me.colLabelName.Text = "Label Name"
        Me.colLabelName.Width = 160
        '
        'colPrinter
        '
        Me.colPrinter.Text = "Printer Name"
        Me.colPrinter.Width = 220
        '
        'colAddCarat
        '
        Me.colAddCarat.Text = "More Carat"
        Me.colAddCarat.Width = 88
        '
        'colAddCounter
        '
        Me.colAddCounter.Text = "More Counter"
        Me.colAddCounter.Width = 105
        '
        'colUseCustomDLL
        '
        Me.colUseCustomDLL.Text = "Use Custom DLL"
        Me.colUseCustomDLL.Width = 120
        '
        'colCustomDLL
        '
        Me.colCustomDLL.Text = "Custom DLL Name"
        Me.colCustomDLL.Width = 180
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "")
        Me.imgList.Images.SetKeyName(1, "")
        Me.imgList.Images.SetKeyName(2, "")
        Me.imgList.Images.SetKeyName(3, "")
        Me.imgList.Images.SetKeyName(4, "")
        Me.imgList.Images.SetKeyName(5, "")
        Me.imgList.Images.SetKeyName(6, "")
        Me.imgList.Images.SetKeyName(7, "")
        Me.imgList.Images.SetKeyName(8, "")
        Me.imgList.Images.SetKeyName(9, "")
        Me.imgList.Images.SetKeyName(10, "")
        Me.imgList.Images.SetKeyName(11, "")
        Me.imgList.Images.SetKeyName(12, "")
        Me.imgList.Images.SetKeyName(13, "")
        Me.imgList.Images.SetKeyName(14, "")
        Me.imgList.Images.SetKeyName(15, "")
        Me.imgList.Images.SetKeyName(16, "")
        Me.imgList.Images.SetKeyName(17, "")
        Me.imgList.Images.SetKeyName(18, "")
        Me.imgList.Images.SetKeyName(19, "")
        '
        'frmReprint
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(236, Byte), CType(233, Byte), CType(216, Byte))
        Me.ClientSize = New System.Drawing.Size(506, 500)
        Me.Controls.Add(Me.pnlinfo)
        Me.Controls.Add(Me.grpBoxSetting)
        Me.Controls.Add(Me.pnlButton)
        Me.Controls.Add(Me.picSeparator)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.ffLabelPrinting)
        Me.Name = "frmReprint"
        Me.Text = "frmReprint"
        Me.pnlButton.ResumeLayout(False)
        CType(Me.picSeparator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBoxSetting.ResumeLayout(False)
        Me.pnlinfo.ResumeLayout(False)
        Me.grpBoxConfigPrint.ResumeLayout(False)
        Me.grpBoxConfigPrint.PerformLayout()
        Me.pnlNoOfLabel.ResumeLayout(False)
        Me.pnlNoOfLabel.PerformLayout()
        Me.grpBoxDefaultPrint.ResumeLayout(False)
        Me.grpBoxDefaultPrint.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
