Partial Class BriraVel
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BriraVel))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lbDateKalibr = New System.Windows.Forms.Label()
        Me.lbVer4 = New System.Windows.Forms.Label()
        Me.lbVer3 = New System.Windows.Forms.Label()
        Me.lbVer2 = New System.Windows.Forms.Label()
        Me.lbVer1 = New System.Windows.Forms.Label()
        Me.lbSerNomer = New System.Windows.Forms.Label()
        Me.lbTipPrib = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.btOffset = New System.Windows.Forms.Button()
        Me.tbOffset = New System.Windows.Forms.TextBox()
        Me.gbExt = New System.Windows.Forms.GroupBox()
        Me.cbAdr13 = New System.Windows.Forms.ComboBox()
        Me.cbAdr12 = New System.Windows.Forms.ComboBox()
        Me.cbAdr11 = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.btnReloadDat = New System.Windows.Forms.Button()
        Me.cbTipPriboraDUT = New System.Windows.Forms.ComboBox()
        Me.btnKonfig = New System.Windows.Forms.Button()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.cbUp485 = New System.Windows.Forms.CheckBox()
        Me.cbTerm485 = New System.Windows.Forms.CheckBox()
        Me.chbExt = New System.Windows.Forms.CheckBox()
        Me.cbIgnorDUT = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cbAdrrDUT = New System.Windows.Forms.ComboBox()
        Me.cbSpeedOmni = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tbSerNom = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cbLowPorog = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cbUpPorog = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cbDetector = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbPorogFiltr = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gbReplTable = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnDownZapis = New System.Windows.Forms.Button()
        Me.btnAppZapis = New System.Windows.Forms.Button()
        Me.btnDeleteAllZap = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btnKalibrTarir = New System.Windows.Forms.Button()
        Me.btnDeleteZap = New System.Windows.Forms.Button()
        Me.btnAddZapis = New System.Windows.Forms.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.cbResetKonfig = New System.Windows.Forms.CheckBox()
        Me.btnProdactionKonfig = New System.Windows.Forms.Button()
        Me.rtbTemp = New System.Windows.Forms.RichTextBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.btnExcelLog = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnClearLine = New System.Windows.Forms.Button()
        Me.btnReload = New System.Windows.Forms.Button()
        Me.tbInfo = New System.Windows.Forms.TextBox()
        Me.lbUPit = New System.Windows.Forms.Label()
        Me.TChart1 = New Steema.TeeChart.TChart()
        Me.Line1 = New Steema.TeeChart.Styles.Line()
        Me.Line2 = New Steema.TeeChart.Styles.Line()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslbLoadInd = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.ОПрограммеToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSaveKonfToFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ПросмотрСправкиToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ФайлToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiLoadKonfFromFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSaveTarrToFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiLoadTarrFromFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.НастройкиToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmComPort = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmKalibrovka = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRus = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEng = New System.Windows.Forms.ToolStripMenuItem()
        Me.СправкаToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.gbExt.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.gbReplTable.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(1, 27)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(983, 390)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lbDateKalibr)
        Me.TabPage2.Controls.Add(Me.lbVer4)
        Me.TabPage2.Controls.Add(Me.lbVer3)
        Me.TabPage2.Controls.Add(Me.lbVer2)
        Me.TabPage2.Controls.Add(Me.lbVer1)
        Me.TabPage2.Controls.Add(Me.lbSerNomer)
        Me.TabPage2.Controls.Add(Me.lbTipPrib)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(975, 364)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Информация"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'lbDateKalibr
        '
        Me.lbDateKalibr.AutoSize = True
        Me.lbDateKalibr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbDateKalibr.Location = New System.Drawing.Point(7, 113)
        Me.lbDateKalibr.Name = "lbDateKalibr"
        Me.lbDateKalibr.Size = New System.Drawing.Size(140, 16)
        Me.lbDateKalibr.TabIndex = 27
        Me.lbDateKalibr.Text = "Дата калибровки:"
        '
        'lbVer4
        '
        Me.lbVer4.AutoSize = True
        Me.lbVer4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbVer4.Location = New System.Drawing.Point(7, 97)
        Me.lbVer4.Name = "lbVer4"
        Me.lbVer4.Size = New System.Drawing.Size(209, 16)
        Me.lbVer4.TabIndex = 26
        Me.lbVer4.Text = "Версия аппаратной части: "
        '
        'lbVer3
        '
        Me.lbVer3.AutoSize = True
        Me.lbVer3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbVer3.Location = New System.Drawing.Point(7, 81)
        Me.lbVer3.Name = "lbVer3"
        Me.lbVer3.Size = New System.Drawing.Size(152, 16)
        Me.lbVer3.TabIndex = 25
        Me.lbVer3.Text = "Версия протокола: "
        '
        'lbVer2
        '
        Me.lbVer2.AutoSize = True
        Me.lbVer2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbVer2.Location = New System.Drawing.Point(7, 64)
        Me.lbVer2.Name = "lbVer2"
        Me.lbVer2.Size = New System.Drawing.Size(145, 16)
        Me.lbVer2.TabIndex = 24
        Me.lbVer2.Text = "Версия прошивки: "
        '
        'lbVer1
        '
        Me.lbVer1.AutoSize = True
        Me.lbVer1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbVer1.Location = New System.Drawing.Point(7, 48)
        Me.lbVer1.Name = "lbVer1"
        Me.lbVer1.Size = New System.Drawing.Size(181, 16)
        Me.lbVer1.TabIndex = 23
        Me.lbVer1.Text = "Версия конфигурации: "
        '
        'lbSerNomer
        '
        Me.lbSerNomer.AutoSize = True
        Me.lbSerNomer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbSerNomer.Location = New System.Drawing.Point(7, 32)
        Me.lbSerNomer.Name = "lbSerNomer"
        Me.lbSerNomer.Size = New System.Drawing.Size(140, 16)
        Me.lbSerNomer.TabIndex = 22
        Me.lbSerNomer.Text = "Серийный номер: "
        '
        'lbTipPrib
        '
        Me.lbTipPrib.AutoSize = True
        Me.lbTipPrib.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbTipPrib.Location = New System.Drawing.Point(7, 16)
        Me.lbTipPrib.Name = "lbTipPrib"
        Me.lbTipPrib.Size = New System.Drawing.Size(111, 16)
        Me.lbTipPrib.TabIndex = 21
        Me.lbTipPrib.Text = "Тип прибора: "
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.btOffset)
        Me.TabPage1.Controls.Add(Me.tbOffset)
        Me.TabPage1.Controls.Add(Me.gbExt)
        Me.TabPage1.Controls.Add(Me.btnReloadDat)
        Me.TabPage1.Controls.Add(Me.cbTipPriboraDUT)
        Me.TabPage1.Controls.Add(Me.btnKonfig)
        Me.TabPage1.Controls.Add(Me.GroupBox9)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.tbSerNom)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(975, 364)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Конфигурация"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'btOffset
        '
        Me.btOffset.Location = New System.Drawing.Point(607, 39)
        Me.btOffset.Name = "btOffset"
        Me.btOffset.Size = New System.Drawing.Size(77, 23)
        Me.btOffset.TabIndex = 51
        Me.btOffset.Text = "Offset"
        Me.btOffset.UseVisualStyleBackColor = True
        '
        'tbOffset
        '
        Me.tbOffset.Location = New System.Drawing.Point(540, 40)
        Me.tbOffset.Name = "tbOffset"
        Me.tbOffset.Size = New System.Drawing.Size(60, 20)
        Me.tbOffset.TabIndex = 50
        Me.tbOffset.Text = "0"
        '
        'gbExt
        '
        Me.gbExt.Controls.Add(Me.cbAdr13)
        Me.gbExt.Controls.Add(Me.cbAdr12)
        Me.gbExt.Controls.Add(Me.cbAdr11)
        Me.gbExt.Controls.Add(Me.Label18)
        Me.gbExt.Controls.Add(Me.Label23)
        Me.gbExt.Controls.Add(Me.Label22)
        Me.gbExt.Location = New System.Drawing.Point(7, 149)
        Me.gbExt.Name = "gbExt"
        Me.gbExt.Size = New System.Drawing.Size(497, 160)
        Me.gbExt.TabIndex = 49
        Me.gbExt.TabStop = False
        Me.gbExt.Text = "Адресация расширенных таблиц"
        '
        'cbAdr13
        '
        Me.cbAdr13.FormattingEnabled = True
        Me.cbAdr13.Items.AddRange(New Object() {"-", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cbAdr13.Location = New System.Drawing.Point(313, 22)
        Me.cbAdr13.Name = "cbAdr13"
        Me.cbAdr13.Size = New System.Drawing.Size(42, 21)
        Me.cbAdr13.TabIndex = 2
        Me.cbAdr13.Text = "-"
        '
        'cbAdr12
        '
        Me.cbAdr12.FormattingEnabled = True
        Me.cbAdr12.Items.AddRange(New Object() {"-", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cbAdr12.Location = New System.Drawing.Point(191, 22)
        Me.cbAdr12.Name = "cbAdr12"
        Me.cbAdr12.Size = New System.Drawing.Size(42, 21)
        Me.cbAdr12.TabIndex = 1
        Me.cbAdr12.Text = "-"
        '
        'cbAdr11
        '
        Me.cbAdr11.FormattingEnabled = True
        Me.cbAdr11.Items.AddRange(New Object() {"-", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cbAdr11.Location = New System.Drawing.Point(64, 22)
        Me.cbAdr11.Name = "cbAdr11"
        Me.cbAdr11.Size = New System.Drawing.Size(42, 21)
        Me.cbAdr11.TabIndex = 0
        Me.cbAdr11.Text = "-"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 25)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(55, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Адр таб 1"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(254, 25)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(55, 13)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "Адр таб 3"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(133, 25)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(55, 13)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Адр таб 2"
        '
        'btnReloadDat
        '
        Me.btnReloadDat.Location = New System.Drawing.Point(323, 315)
        Me.btnReloadDat.Name = "btnReloadDat"
        Me.btnReloadDat.Size = New System.Drawing.Size(180, 40)
        Me.btnReloadDat.TabIndex = 48
        Me.btnReloadDat.Text = "Перечитать блок"
        Me.btnReloadDat.UseVisualStyleBackColor = True
        '
        'cbTipPriboraDUT
        '
        Me.cbTipPriboraDUT.FormattingEnabled = True
        Me.cbTipPriboraDUT.Location = New System.Drawing.Point(540, 12)
        Me.cbTipPriboraDUT.Name = "cbTipPriboraDUT"
        Me.cbTipPriboraDUT.Size = New System.Drawing.Size(60, 21)
        Me.cbTipPriboraDUT.TabIndex = 47
        '
        'btnKonfig
        '
        Me.btnKonfig.Location = New System.Drawing.Point(7, 315)
        Me.btnKonfig.Name = "btnKonfig"
        Me.btnKonfig.Size = New System.Drawing.Size(180, 40)
        Me.btnKonfig.TabIndex = 28
        Me.btnKonfig.Text = "Сохранить данные конфигурации"
        Me.btnKonfig.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.cbUp485)
        Me.GroupBox9.Controls.Add(Me.cbTerm485)
        Me.GroupBox9.Controls.Add(Me.chbExt)
        Me.GroupBox9.Controls.Add(Me.cbIgnorDUT)
        Me.GroupBox9.Controls.Add(Me.Label20)
        Me.GroupBox9.Controls.Add(Me.cbAdrrDUT)
        Me.GroupBox9.Controls.Add(Me.cbSpeedOmni)
        Me.GroupBox9.Controls.Add(Me.Label21)
        Me.GroupBox9.Controls.Add(Me.Label19)
        Me.GroupBox9.Location = New System.Drawing.Point(7, 6)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(258, 137)
        Me.GroupBox9.TabIndex = 27
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Цифровой выход"
        '
        'cbUp485
        '
        Me.cbUp485.AutoSize = True
        Me.cbUp485.Location = New System.Drawing.Point(11, 43)
        Me.cbUp485.Name = "cbUp485"
        Me.cbUp485.Size = New System.Drawing.Size(106, 17)
        Me.cbUp485.TabIndex = 45
        Me.cbUp485.Text = "Подтяжка rs485"
        Me.cbUp485.UseVisualStyleBackColor = True
        '
        'cbTerm485
        '
        Me.cbTerm485.AutoSize = True
        Me.cbTerm485.Location = New System.Drawing.Point(11, 59)
        Me.cbTerm485.Name = "cbTerm485"
        Me.cbTerm485.Size = New System.Drawing.Size(117, 17)
        Me.cbTerm485.TabIndex = 44
        Me.cbTerm485.Text = "Терминатор rs485"
        Me.cbTerm485.UseVisualStyleBackColor = True
        '
        'chbExt
        '
        Me.chbExt.AutoSize = True
        Me.chbExt.Location = New System.Drawing.Point(137, 102)
        Me.chbExt.Name = "chbExt"
        Me.chbExt.Size = New System.Drawing.Size(97, 17)
        Me.chbExt.TabIndex = 43
        Me.chbExt.Text = "Расширенный"
        Me.chbExt.UseVisualStyleBackColor = True
        '
        'cbIgnorDUT
        '
        Me.cbIgnorDUT.AutoSize = True
        Me.cbIgnorDUT.Location = New System.Drawing.Point(137, 86)
        Me.cbIgnorDUT.Name = "cbIgnorDUT"
        Me.cbIgnorDUT.Size = New System.Drawing.Size(98, 17)
        Me.cbIgnorDUT.TabIndex = 39
        Me.cbIgnorDUT.Text = "Игнорировать"
        Me.cbIgnorDUT.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(225, 23)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(28, 13)
        Me.Label20.TabIndex = 33
        Me.Label20.Text = "бод."
        '
        'cbAdrrDUT
        '
        Me.cbAdrrDUT.FormattingEnabled = True
        Me.cbAdrrDUT.Location = New System.Drawing.Point(82, 91)
        Me.cbAdrrDUT.Name = "cbAdrrDUT"
        Me.cbAdrrDUT.Size = New System.Drawing.Size(49, 21)
        Me.cbAdrrDUT.TabIndex = 33
        Me.cbAdrrDUT.Text = "1"
        '
        'cbSpeedOmni
        '
        Me.cbSpeedOmni.Enabled = False
        Me.cbSpeedOmni.FormattingEnabled = True
        Me.cbSpeedOmni.Location = New System.Drawing.Point(157, 20)
        Me.cbSpeedOmni.Name = "cbSpeedOmni"
        Me.cbSpeedOmni.Size = New System.Drawing.Size(62, 21)
        Me.cbSpeedOmni.TabIndex = 32
        Me.cbSpeedOmni.Text = "19200"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 23)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(148, 13)
        Me.Label21.TabIndex = 31
        Me.Label21.Text = "Скорость передачи данных:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(5, 94)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(71, 13)
        Me.Label19.TabIndex = 32
        Me.Label19.Text = "Адрес блока"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(694, 15)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(193, 13)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Серийный номер (6 последних цифр)"
        '
        'tbSerNom
        '
        Me.tbSerNom.Location = New System.Drawing.Point(606, 12)
        Me.tbSerNom.Name = "tbSerNom"
        Me.tbSerNom.Size = New System.Drawing.Size(78, 20)
        Me.tbSerNom.TabIndex = 16
        Me.tbSerNom.Text = "0"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.cbLowPorog)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.cbUpPorog)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.cbDetector)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.cbPorogFiltr)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Location = New System.Drawing.Point(274, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(229, 137)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Усреднение"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(201, 105)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(22, 13)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "мВ"
        Me.Label16.Visible = False
        '
        'cbLowPorog
        '
        Me.cbLowPorog.FormattingEnabled = True
        Me.cbLowPorog.Location = New System.Drawing.Point(146, 102)
        Me.cbLowPorog.Name = "cbLowPorog"
        Me.cbLowPorog.Size = New System.Drawing.Size(49, 21)
        Me.cbLowPorog.TabIndex = 10
        Me.cbLowPorog.Text = "350"
        Me.cbLowPorog.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(7, 105)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(134, 13)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "Нижний порог детектора"
        Me.Label17.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(201, 81)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(22, 13)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "мВ"
        Me.Label15.Visible = False
        '
        'cbUpPorog
        '
        Me.cbUpPorog.FormattingEnabled = True
        Me.cbUpPorog.Location = New System.Drawing.Point(146, 78)
        Me.cbUpPorog.Name = "cbUpPorog"
        Me.cbUpPorog.Size = New System.Drawing.Size(49, 21)
        Me.cbUpPorog.TabIndex = 7
        Me.cbUpPorog.Text = "350"
        Me.cbUpPorog.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 81)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(136, 13)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "Верхний порог детектора"
        Me.Label14.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(201, 47)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(28, 13)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "сек."
        '
        'cbDetector
        '
        Me.cbDetector.FormattingEnabled = True
        Me.cbDetector.Location = New System.Drawing.Point(146, 43)
        Me.cbDetector.Name = "cbDetector"
        Me.cbDetector.Size = New System.Drawing.Size(49, 21)
        Me.cbDetector.TabIndex = 4
        Me.cbDetector.Text = "3,2"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(7, 46)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(98, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Работа детектора"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(201, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(28, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "сек."
        '
        'cbPorogFiltr
        '
        Me.cbPorogFiltr.FormattingEnabled = True
        Me.cbPorogFiltr.Location = New System.Drawing.Point(146, 19)
        Me.cbPorogFiltr.Name = "cbPorogFiltr"
        Me.cbPorogFiltr.Size = New System.Drawing.Size(49, 21)
        Me.cbPorogFiltr.TabIndex = 1
        Me.cbPorogFiltr.Text = "12,8"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(134, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Усреднять показания за"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Controls.Add(Me.gbReplTable)
        Me.TabPage3.Controls.Add(Me.ComboBox1)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.btnDownZapis)
        Me.TabPage3.Controls.Add(Me.btnAppZapis)
        Me.TabPage3.Controls.Add(Me.btnDeleteAllZap)
        Me.TabPage3.Controls.Add(Me.DataGridView1)
        Me.TabPage3.Controls.Add(Me.btnKalibrTarir)
        Me.TabPage3.Controls.Add(Me.btnDeleteZap)
        Me.TabPage3.Controls.Add(Me.btnAddZapis)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(975, 364)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Тарировка"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Давление, МПа: -"
        '
        'gbReplTable
        '
        Me.gbReplTable.Controls.Add(Me.RadioButton1)
        Me.gbReplTable.Controls.Add(Me.RadioButton2)
        Me.gbReplTable.Controls.Add(Me.RadioButton3)
        Me.gbReplTable.Cursor = System.Windows.Forms.Cursors.Default
        Me.gbReplTable.Location = New System.Drawing.Point(152, 6)
        Me.gbReplTable.Name = "gbReplTable"
        Me.gbReplTable.Size = New System.Drawing.Size(350, 45)
        Me.gbReplTable.TabIndex = 0
        Me.gbReplTable.TabStop = False
        Me.gbReplTable.Text = "Выбор таблицы"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(6, 19)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(77, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Таблица 1"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(122, 19)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(77, 17)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.Text = "Таблица 2"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(231, 19)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(77, 17)
        Me.RadioButton3.TabIndex = 2
        Me.RadioButton3.Text = "Таблица 3"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(89, 57)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(57, 21)
        Me.ComboBox1.TabIndex = 13
        Me.ComboBox1.Text = "1000"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(7, 60)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(76, 13)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Догрузка, кг:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(101, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Напряжение, мВ: -"
        '
        'btnDownZapis
        '
        Me.btnDownZapis.Location = New System.Drawing.Point(6, 274)
        Me.btnDownZapis.Name = "btnDownZapis"
        Me.btnDownZapis.Size = New System.Drawing.Size(140, 40)
        Me.btnDownZapis.TabIndex = 10
        Me.btnDownZapis.Text = "Текущую запись на позицию вниз"
        Me.btnDownZapis.UseVisualStyleBackColor = True
        '
        'btnAppZapis
        '
        Me.btnAppZapis.Location = New System.Drawing.Point(6, 228)
        Me.btnAppZapis.Name = "btnAppZapis"
        Me.btnAppZapis.Size = New System.Drawing.Size(140, 40)
        Me.btnAppZapis.TabIndex = 9
        Me.btnAppZapis.Text = "Текущую запись на позицию вверх"
        Me.btnAppZapis.UseVisualStyleBackColor = True
        '
        'btnDeleteAllZap
        '
        Me.btnDeleteAllZap.Location = New System.Drawing.Point(7, 182)
        Me.btnDeleteAllZap.Name = "btnDeleteAllZap"
        Me.btnDeleteAllZap.Size = New System.Drawing.Size(140, 40)
        Me.btnDeleteAllZap.TabIndex = 8
        Me.btnDeleteAllZap.Text = "Удалить все записи"
        Me.btnDeleteAllZap.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        ' No new row: records are added with btnAddZapis, since Mono's grid keeps an untouched new
        ' row as a blank record once another row is clicked, and may then fail in OnCellLeave.
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(152, 57)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(350, 303)
        Me.DataGridView1.TabIndex = 7
        '
        'btnKalibrTarir
        '
        Me.btnKalibrTarir.Location = New System.Drawing.Point(7, 320)
        Me.btnKalibrTarir.Name = "btnKalibrTarir"
        Me.btnKalibrTarir.Size = New System.Drawing.Size(140, 40)
        Me.btnKalibrTarir.TabIndex = 6
        Me.btnKalibrTarir.Text = "Сохранить данные тарировки"
        Me.btnKalibrTarir.UseVisualStyleBackColor = True
        '
        'btnDeleteZap
        '
        Me.btnDeleteZap.Location = New System.Drawing.Point(6, 136)
        Me.btnDeleteZap.Name = "btnDeleteZap"
        Me.btnDeleteZap.Size = New System.Drawing.Size(140, 40)
        Me.btnDeleteZap.TabIndex = 5
        Me.btnDeleteZap.Text = "Удалить текущую запись"
        Me.btnDeleteZap.UseVisualStyleBackColor = True
        '
        'btnAddZapis
        '
        Me.btnAddZapis.Location = New System.Drawing.Point(7, 90)
        Me.btnAddZapis.Name = "btnAddZapis"
        Me.btnAddZapis.Size = New System.Drawing.Size(140, 40)
        Me.btnAddZapis.TabIndex = 4
        Me.btnAddZapis.Text = "Добавить запись"
        Me.btnAddZapis.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.cbResetKonfig)
        Me.TabPage4.Controls.Add(Me.btnProdactionKonfig)
        Me.TabPage4.Controls.Add(Me.rtbTemp)
        Me.TabPage4.Controls.Add(Me.ProgressBar1)
        Me.TabPage4.Controls.Add(Me.btnUpdate)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(975, 364)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "Обновление ПО"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'cbResetKonfig
        '
        Me.cbResetKonfig.AutoSize = True
        Me.cbResetKonfig.Location = New System.Drawing.Point(7, 12)
        Me.cbResetKonfig.Name = "cbResetKonfig"
        Me.cbResetKonfig.Size = New System.Drawing.Size(214, 17)
        Me.cbResetKonfig.TabIndex = 4
        Me.cbResetKonfig.Text = "Сбросить настройки при обновлении"
        Me.cbResetKonfig.UseVisualStyleBackColor = True
        '
        'btnProdactionKonfig
        '
        Me.btnProdactionKonfig.Location = New System.Drawing.Point(7, 318)
        Me.btnProdactionKonfig.Name = "btnProdactionKonfig"
        Me.btnProdactionKonfig.Size = New System.Drawing.Size(295, 41)
        Me.btnProdactionKonfig.TabIndex = 3
        Me.btnProdactionKonfig.Text = "Установить заводские настройки"
        Me.btnProdactionKonfig.UseVisualStyleBackColor = True
        '
        'rtbTemp
        '
        Me.rtbTemp.Location = New System.Drawing.Point(7, 78)
        Me.rtbTemp.Name = "rtbTemp"
        Me.rtbTemp.Size = New System.Drawing.Size(295, 191)
        Me.rtbTemp.TabIndex = 2
        Me.rtbTemp.Text = ""
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(7, 275)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(295, 37)
        Me.ProgressBar1.TabIndex = 1
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(7, 35)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(295, 37)
        Me.btnUpdate.TabIndex = 0
        Me.btnUpdate.Text = "Обновление встроенного ПО"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.btnExcelLog)
        Me.TabPage5.Controls.Add(Me.Label7)
        Me.TabPage5.Controls.Add(Me.btnClearLine)
        Me.TabPage5.Controls.Add(Me.btnReload)
        Me.TabPage5.Controls.Add(Me.tbInfo)
        Me.TabPage5.Controls.Add(Me.lbUPit)
        Me.TabPage5.Controls.Add(Me.TChart1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(975, 364)
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "Текущее состояние"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'btnExcelLog
        '
        Me.btnExcelLog.Location = New System.Drawing.Point(295, 201)
        Me.btnExcelLog.Name = "btnExcelLog"
        Me.btnExcelLog.Size = New System.Drawing.Size(75, 42)
        Me.btnExcelLog.TabIndex = 36
        Me.btnExcelLog.Text = "Log Excel"
        Me.btnExcelLog.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(7, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(232, 16)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Значение напряжения вход 1, мВ: -"
        '
        'btnClearLine
        '
        Me.btnClearLine.Location = New System.Drawing.Point(294, 154)
        Me.btnClearLine.Name = "btnClearLine"
        Me.btnClearLine.Size = New System.Drawing.Size(75, 40)
        Me.btnClearLine.TabIndex = 29
        Me.btnClearLine.Text = "Очистить график"
        Me.btnClearLine.UseVisualStyleBackColor = True
        '
        'btnReload
        '
        Me.btnReload.Location = New System.Drawing.Point(294, 108)
        Me.btnReload.Name = "btnReload"
        Me.btnReload.Size = New System.Drawing.Size(75, 40)
        Me.btnReload.TabIndex = 28
        Me.btnReload.Text = "Перечитать датчик"
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'tbInfo
        '
        Me.tbInfo.Location = New System.Drawing.Point(10, 48)
        Me.tbInfo.Multiline = True
        Me.tbInfo.Name = "tbInfo"
        Me.tbInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbInfo.Size = New System.Drawing.Size(278, 295)
        Me.tbInfo.TabIndex = 21
        '
        'lbUPit
        '
        Me.lbUPit.AutoSize = True
        Me.lbUPit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbUPit.Location = New System.Drawing.Point(7, 29)
        Me.lbUPit.Name = "lbUPit"
        Me.lbUPit.Size = New System.Drawing.Size(172, 16)
        Me.lbUPit.TabIndex = 12
        Me.lbUPit.Text = "Напряжение питания МК:"
        '
        'TChart1
        '
        '
        '
        '
        Me.TChart1.Aspect.ElevationFloat = 345.0R
        Me.TChart1.Aspect.RotationFloat = 345.0R
        Me.TChart1.Aspect.View3D = False
        Me.TChart1.Axes.Bottom.Automatic = True
        Me.TChart1.Axes.Bottom.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChart1.Axes.Bottom.Grid.ZPosition = 0.0R
        Me.TChart1.Axes.Bottom.Labels.Font.Shadow.Visible = False
        Me.TChart1.Axes.Bottom.Labels.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Axes.Bottom.Labels.Shadow.Visible = False
        Me.TChart1.Axes.Bottom.Title.Font.Shadow.Visible = False
        Me.TChart1.Axes.Bottom.Title.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Axes.Bottom.Title.Shadow.Visible = False
        '
        '
        '
        Me.TChart1.Axes.Depth.Automatic = True
        Me.TChart1.Axes.Depth.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChart1.Axes.Depth.Grid.ZPosition = 0.0R
        Me.TChart1.Axes.Depth.Labels.Font.Shadow.Visible = False
        Me.TChart1.Axes.Depth.Labels.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Axes.Depth.Labels.Shadow.Visible = False
        Me.TChart1.Axes.Depth.Title.Font.Shadow.Visible = False
        Me.TChart1.Axes.Depth.Title.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Axes.Depth.Title.Shadow.Visible = False
        '
        '
        '
        Me.TChart1.Axes.DepthTop.Automatic = True
        Me.TChart1.Axes.DepthTop.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChart1.Axes.DepthTop.Grid.ZPosition = 0.0R
        Me.TChart1.Axes.DepthTop.Labels.Font.Shadow.Visible = False
        Me.TChart1.Axes.DepthTop.Labels.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Axes.DepthTop.Labels.Shadow.Visible = False
        Me.TChart1.Axes.DepthTop.Title.Font.Shadow.Visible = False
        Me.TChart1.Axes.DepthTop.Title.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Axes.DepthTop.Title.Shadow.Visible = False
        '
        '
        '
        Me.TChart1.Axes.Left.Automatic = True
        Me.TChart1.Axes.Left.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChart1.Axes.Left.Grid.ZPosition = 0.0R
        Me.TChart1.Axes.Left.Labels.Font.Shadow.Visible = False
        Me.TChart1.Axes.Left.Labels.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Axes.Left.Labels.Shadow.Visible = False
        Me.TChart1.Axes.Left.Title.Font.Shadow.Visible = False
        Me.TChart1.Axes.Left.Title.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Axes.Left.Title.Shadow.Visible = False
        '
        '
        '
        Me.TChart1.Axes.Right.Automatic = True
        Me.TChart1.Axes.Right.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChart1.Axes.Right.Grid.ZPosition = 0.0R
        Me.TChart1.Axes.Right.Labels.Font.Shadow.Visible = False
        Me.TChart1.Axes.Right.Labels.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Axes.Right.Labels.Shadow.Visible = False
        Me.TChart1.Axes.Right.Title.Font.Shadow.Visible = False
        Me.TChart1.Axes.Right.Title.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Axes.Right.Title.Shadow.Visible = False
        Me.TChart1.Axes.Right.Visible = False
        '
        '
        '
        Me.TChart1.Axes.Top.Automatic = True
        Me.TChart1.Axes.Top.Grid.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TChart1.Axes.Top.Grid.ZPosition = 0.0R
        Me.TChart1.Axes.Top.Labels.Font.Shadow.Visible = False
        Me.TChart1.Axes.Top.Labels.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Axes.Top.Labels.Shadow.Visible = False
        Me.TChart1.Axes.Top.Title.Font.Shadow.Visible = False
        Me.TChart1.Axes.Top.Title.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Axes.Top.Title.Shadow.Visible = False
        Me.TChart1.Axes.Top.Visible = False
        Me.TChart1.BackColor = System.Drawing.Color.Transparent
        Me.TChart1.Cursor = System.Windows.Forms.Cursors.Default
        Me.TChart1.Footer.Font.Shadow.Visible = False
        Me.TChart1.Footer.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Footer.Shadow.Visible = False
        Me.TChart1.Header.Font.Shadow.Visible = False
        Me.TChart1.Header.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Header.Lines = New String() {"TeeChart"}
        Me.TChart1.Header.Shadow.Visible = False
        Me.TChart1.Header.Visible = False
        Me.TChart1.Legend.Font.Shadow.Visible = False
        Me.TChart1.Legend.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Legend.Title.Font.Bold = True
        Me.TChart1.Legend.Title.Font.Shadow.Visible = False
        Me.TChart1.Legend.Title.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.Legend.Title.Pen.Visible = False
        Me.TChart1.Legend.Title.Shadow.Visible = False
        Me.TChart1.Legend.Visible = False
        Me.TChart1.Location = New System.Drawing.Point(405, 42)
        Me.TChart1.Name = "TChart1"
        '
        '
        '
        Me.TChart1.Panel.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TChart1.Panel.Shadow.Visible = False
        Me.TChart1.Series.Add(Me.Line1)
        Me.TChart1.Series.Add(Me.Line2)
        Me.TChart1.Size = New System.Drawing.Size(531, 301)
        Me.TChart1.SubFooter.Font.Shadow.Visible = False
        Me.TChart1.SubFooter.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.SubFooter.Shadow.Visible = False
        Me.TChart1.SubHeader.Font.Shadow.Visible = False
        Me.TChart1.SubHeader.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.TChart1.SubHeader.Shadow.Visible = False
        Me.TChart1.TabIndex = 20
        '
        '
        '
        Me.TChart1.Walls.Back.AutoHide = False
        Me.TChart1.Walls.Back.Shadow.Visible = False
        Me.TChart1.Walls.Bottom.AutoHide = False
        Me.TChart1.Walls.Bottom.Shadow.Visible = False
        Me.TChart1.Walls.Left.AutoHide = False
        Me.TChart1.Walls.Left.Shadow.Visible = False
        Me.TChart1.Walls.Right.AutoHide = False
        Me.TChart1.Walls.Right.Shadow.Visible = False
        '
        'Line1
        '
        Me.Line1.Brush.Color = System.Drawing.Color.Red
        Me.Line1.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Line1.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.Line1.Marks.Callout.ArrowHeadSize = 8
        Me.Line1.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.Line1.Marks.Callout.Distance = 0
        Me.Line1.Marks.Callout.Draw3D = False
        Me.Line1.Marks.Callout.Length = 10
        Me.Line1.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.Line1.Marks.Font.Shadow.Visible = False
        Me.Line1.Marks.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.Line1.Pointer.Brush.Color = System.Drawing.Color.Red
        Me.Line1.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.Line1.Title = "line1"
        Me.Line1.XValues.DataMember = "X"
        Me.Line1.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.Line1.YValues.DataMember = "Y"
        '
        'Line2
        '
        Me.Line2.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Line2.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Line2.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.Line2.Marks.Callout.ArrowHeadSize = 8
        Me.Line2.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.Line2.Marks.Callout.Distance = 0
        Me.Line2.Marks.Callout.Draw3D = False
        Me.Line2.Marks.Callout.Length = 10
        Me.Line2.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.Line2.Marks.Font.Shadow.Visible = False
        Me.Line2.Marks.Font.Unit = System.Drawing.GraphicsUnit.World
        Me.Line2.Pointer.Brush.Color = System.Drawing.Color.Yellow
        Me.Line2.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.Line2.Title = "line3"
        Me.Line2.XValues.DataMember = "X"
        Me.Line2.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.Line2.YValues.DataMember = "Y"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslbLoadInd})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 417)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(984, 22)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsslbLoadInd
        '
        Me.tsslbLoadInd.Name = "tsslbLoadInd"
        Me.tsslbLoadInd.Size = New System.Drawing.Size(106, 17)
        Me.tsslbLoadInd.Text = "Поиск устройства"
        '
        'Timer1
        '
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 19200
        '
        'ОПрограммеToolStripMenuItem
        '
        Me.ОПрограммеToolStripMenuItem.Name = "ОПрограммеToolStripMenuItem"
        Me.ОПрограммеToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ОПрограммеToolStripMenuItem.Text = "О программе"
        '
        'tsmiSaveKonfToFile
        '
        Me.tsmiSaveKonfToFile.Name = "tsmiSaveKonfToFile"
        Me.tsmiSaveKonfToFile.Size = New System.Drawing.Size(310, 22)
        Me.tsmiSaveKonfToFile.Text = "Сохранить конфигурацию в файл"
        '
        'ПросмотрСправкиToolStripMenuItem
        '
        Me.ПросмотрСправкиToolStripMenuItem.Name = "ПросмотрСправкиToolStripMenuItem"
        Me.ПросмотрСправкиToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ПросмотрСправкиToolStripMenuItem.Text = "Просмотр справки"
        '
        'ФайлToolStripMenuItem
        '
        Me.ФайлToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiSaveKonfToFile, Me.tsmiLoadKonfFromFile, Me.tsmiSaveTarrToFile, Me.tsmiLoadTarrFromFile})
        Me.ФайлToolStripMenuItem.Name = "ФайлToolStripMenuItem"
        Me.ФайлToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ФайлToolStripMenuItem.Text = "Файл"
        '
        'tsmiLoadKonfFromFile
        '
        Me.tsmiLoadKonfFromFile.Name = "tsmiLoadKonfFromFile"
        Me.tsmiLoadKonfFromFile.Size = New System.Drawing.Size(310, 22)
        Me.tsmiLoadKonfFromFile.Text = "Прочитать конфигурацию из файла"
        '
        'tsmiSaveTarrToFile
        '
        Me.tsmiSaveTarrToFile.Name = "tsmiSaveTarrToFile"
        Me.tsmiSaveTarrToFile.Size = New System.Drawing.Size(310, 22)
        Me.tsmiSaveTarrToFile.Text = "Сохранить калибровку/тарировку в файл"
        '
        'tsmiLoadTarrFromFile
        '
        Me.tsmiLoadTarrFromFile.Name = "tsmiLoadTarrFromFile"
        Me.tsmiLoadTarrFromFile.Size = New System.Drawing.Size(310, 22)
        Me.tsmiLoadTarrFromFile.Text = "Прочитать калибровку/тарировку из файл"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ФайлToolStripMenuItem, Me.НастройкиToolStripMenuItem, Me.СправкаToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(984, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'НастройкиToolStripMenuItem
        '
        Me.НастройкиToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmComPort, Me.tsmKalibrovka, Me.tsmRus, Me.tsmEng})
        Me.НастройкиToolStripMenuItem.Name = "НастройкиToolStripMenuItem"
        Me.НастройкиToolStripMenuItem.Size = New System.Drawing.Size(79, 20)
        Me.НастройкиToolStripMenuItem.Text = "Настройки"
        '
        'tsmComPort
        '
        Me.tsmComPort.Name = "tsmComPort"
        Me.tsmComPort.Size = New System.Drawing.Size(181, 22)
        Me.tsmComPort.Text = "Настройка порта"
        '
        'tsmKalibrovka
        '
        Me.tsmKalibrovka.Enabled = False
        Me.tsmKalibrovka.Name = "tsmKalibrovka"
        Me.tsmKalibrovka.Size = New System.Drawing.Size(181, 22)
        Me.tsmKalibrovka.Text = "Режим калибровки"
        '
        'tsmRus
        '
        Me.tsmRus.Name = "tsmRus"
        Me.tsmRus.Size = New System.Drawing.Size(181, 22)
        Me.tsmRus.Text = "Русский"
        '
        'tsmEng
        '
        Me.tsmEng.Name = "tsmEng"
        Me.tsmEng.Size = New System.Drawing.Size(181, 22)
        Me.tsmEng.Text = "English"
        '
        'СправкаToolStripMenuItem
        '
        Me.СправкаToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ПросмотрСправкиToolStripMenuItem, Me.ОПрограммеToolStripMenuItem})
        Me.СправкаToolStripMenuItem.Name = "СправкаToolStripMenuItem"
        Me.СправкаToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.СправкаToolStripMenuItem.Text = "Справка"
        '
        'Timer2
        '
        Me.Timer2.Interval = 10
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'BriraVel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 439)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "BriraVel"
        Me.Text = "TELVETIA Configurator"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.gbExt.ResumeLayout(False)
        Me.gbExt.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.gbReplTable.ResumeLayout(False)
        Me.gbReplTable.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
