Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.cmbPort = New System.Windows.Forms.ComboBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ФайлToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ВыходToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnConnect = New System.Windows.Forms.Button
        Me.statusColor = New System.Windows.Forms.PictureBox
        Me.Status = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.ReadyToRead = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRekvizit = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.DataGridView2 = New System.Windows.Forms.DataGridView
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.StopProg = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Tochka28 = New System.Windows.Forms.Button
        Me.Tochka27 = New System.Windows.Forms.Button
        Me.Tochka26 = New System.Windows.Forms.Button
        Me.Tochka25 = New System.Windows.Forms.Button
        Me.Tochka24 = New System.Windows.Forms.Button
        Me.Tochka23 = New System.Windows.Forms.Button
        Me.Tochka22 = New System.Windows.Forms.Button
        Me.Tochka21 = New System.Windows.Forms.Button
        Me.Tochka15 = New System.Windows.Forms.Button
        Me.Tochka20 = New System.Windows.Forms.Button
        Me.Tochka16 = New System.Windows.Forms.Button
        Me.Tochka19 = New System.Windows.Forms.Button
        Me.Tochka17 = New System.Windows.Forms.Button
        Me.Tochka18 = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label17 = New System.Windows.Forms.Label
        Me.Tochka0 = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.Tochka1 = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.Tochka2 = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.Tochka3 = New System.Windows.Forms.Button
        Me.Grafik1 = New System.Windows.Forms.PictureBox
        Me.Tochka4 = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.Tochka5 = New System.Windows.Forms.Button
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.Tochka6 = New System.Windows.Forms.Button
        Me.Tochka14 = New System.Windows.Forms.Button
        Me.Tochka7 = New System.Windows.Forms.Button
        Me.Tochka13 = New System.Windows.Forms.Button
        Me.Tochka8 = New System.Windows.Forms.Button
        Me.Tochka12 = New System.Windows.Forms.Button
        Me.Tochka9 = New System.Windows.Forms.Button
        Me.Tochka11 = New System.Windows.Forms.Button
        Me.Tochka10 = New System.Windows.Forms.Button
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.TochkaK28 = New System.Windows.Forms.Button
        Me.TochkaK27 = New System.Windows.Forms.Button
        Me.TochkaK26 = New System.Windows.Forms.Button
        Me.TochkaK25 = New System.Windows.Forms.Button
        Me.TochkaK24 = New System.Windows.Forms.Button
        Me.TochkaK23 = New System.Windows.Forms.Button
        Me.TochkaK22 = New System.Windows.Forms.Button
        Me.TochkaK21 = New System.Windows.Forms.Button
        Me.TochkaK15 = New System.Windows.Forms.Button
        Me.TochkaK20 = New System.Windows.Forms.Button
        Me.TochkaK16 = New System.Windows.Forms.Button
        Me.TochkaK19 = New System.Windows.Forms.Button
        Me.TochkaK17 = New System.Windows.Forms.Button
        Me.TochkaK18 = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.LabelTEMP = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.LabelADCNORM = New System.Windows.Forms.Label
        Me.DataGridView4 = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TochkaK0 = New System.Windows.Forms.Button
        Me.TochkaK1 = New System.Windows.Forms.Button
        Me.TochkaK2 = New System.Windows.Forms.Button
        Me.TochkaK3 = New System.Windows.Forms.Button
        Me.TochkaK4 = New System.Windows.Forms.Button
        Me.TochkaK5 = New System.Windows.Forms.Button
        Me.TochkaK6 = New System.Windows.Forms.Button
        Me.TochkaK14 = New System.Windows.Forms.Button
        Me.TochkaK7 = New System.Windows.Forms.Button
        Me.TochkaK13 = New System.Windows.Forms.Button
        Me.TochkaK8 = New System.Windows.Forms.Button
        Me.TochkaK12 = New System.Windows.Forms.Button
        Me.TochkaK9 = New System.Windows.Forms.Button
        Me.TochkaK11 = New System.Windows.Forms.Button
        Me.TochkaK10 = New System.Windows.Forms.Button
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Timer6 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.MenuStrip1.SuspendLayout()
        CType(Me.statusColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grafik1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbPort
        '
        resources.ApplyResources(Me.cmbPort, "cmbPort")
        Me.cmbPort.FormattingEnabled = True
        Me.cmbPort.Name = "cmbPort"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ФайлToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'ФайлToolStripMenuItem
        '
        Me.ФайлToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ВыходToolStripMenuItem})
        Me.ФайлToolStripMenuItem.Name = "ФайлToolStripMenuItem"
        resources.ApplyResources(Me.ФайлToolStripMenuItem, "ФайлToolStripMenuItem")
        '
        'ВыходToolStripMenuItem
        '
        Me.ВыходToolStripMenuItem.Name = "ВыходToolStripMenuItem"
        resources.ApplyResources(Me.ВыходToolStripMenuItem, "ВыходToolStripMenuItem")
        '
        'btnConnect
        '
        resources.ApplyResources(Me.btnConnect, "btnConnect")
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'statusColor
        '
        Me.statusColor.BackColor = System.Drawing.Color.Red
        Me.statusColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.statusColor, "statusColor")
        Me.statusColor.Name = "statusColor"
        Me.statusColor.TabStop = False
        '
        'Status
        '
        resources.ApplyResources(Me.Status, "Status")
        Me.Status.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Status.Name = "Status"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.cmbPort)
        Me.GroupBox1.Controls.Add(Me.btnConnect)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "Firmware.bin"
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.FileName = "Backup"
        resources.ApplyResources(Me.SaveFileDialog1, "SaveFileDialog1")
        '
        'Timer3
        '
        Me.Timer3.Interval = 10
        '
        'Timer4
        '
        Me.Timer4.Interval = 10
        '
        'Timer5
        '
        Me.Timer5.Interval = 10
        '
        'ReadyToRead
        '
        Me.ReadyToRead.Interval = 1
        '
        'TimerRekvizit
        '
        Me.TimerRekvizit.Interval = 10
        '
        'GroupBox4
        '
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.DataGridView2)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeColumns = False
        Me.DataGridView2.AllowUserToResizeRows = False
        resources.ApplyResources(Me.DataGridView2, "DataGridView2")
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.ColumnHeadersVisible = False
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column3})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView2.Name = "DataGridView2"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(0, 1, 0, 5)
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Column3, "Column3")
        Me.Column3.Name = "Column3"
        '
        'StopProg
        '
        Me.StopProg.Enabled = True
        Me.StopProg.Interval = 1000
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Panel2)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Tochka28)
        Me.Panel2.Controls.Add(Me.Tochka27)
        Me.Panel2.Controls.Add(Me.Tochka26)
        Me.Panel2.Controls.Add(Me.Tochka25)
        Me.Panel2.Controls.Add(Me.Tochka24)
        Me.Panel2.Controls.Add(Me.Tochka23)
        Me.Panel2.Controls.Add(Me.Tochka22)
        Me.Panel2.Controls.Add(Me.Tochka21)
        Me.Panel2.Controls.Add(Me.Tochka15)
        Me.Panel2.Controls.Add(Me.Tochka20)
        Me.Panel2.Controls.Add(Me.Tochka16)
        Me.Panel2.Controls.Add(Me.Tochka19)
        Me.Panel2.Controls.Add(Me.Tochka17)
        Me.Panel2.Controls.Add(Me.Tochka18)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.DataGridView1)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.Tochka0)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Tochka1)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Tochka2)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.Tochka3)
        Me.Panel2.Controls.Add(Me.Grafik1)
        Me.Panel2.Controls.Add(Me.Tochka4)
        Me.Panel2.Controls.Add(Me.Button17)
        Me.Panel2.Controls.Add(Me.Tochka5)
        Me.Panel2.Controls.Add(Me.TableLayoutPanel4)
        Me.Panel2.Controls.Add(Me.Tochka6)
        Me.Panel2.Controls.Add(Me.Tochka14)
        Me.Panel2.Controls.Add(Me.Tochka7)
        Me.Panel2.Controls.Add(Me.Tochka13)
        Me.Panel2.Controls.Add(Me.Tochka8)
        Me.Panel2.Controls.Add(Me.Tochka12)
        Me.Panel2.Controls.Add(Me.Tochka9)
        Me.Panel2.Controls.Add(Me.Tochka11)
        Me.Panel2.Controls.Add(Me.Tochka10)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Tochka28
        '
        Me.Tochka28.BackColor = System.Drawing.Color.Transparent
        Me.Tochka28.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka28, "Tochka28")
        Me.Tochka28.Name = "Tochka28"
        Me.Tochka28.Tag = "Tochki"
        Me.Tochka28.UseVisualStyleBackColor = False
        '
        'Tochka27
        '
        Me.Tochka27.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka27, "Tochka27")
        Me.Tochka27.Name = "Tochka27"
        Me.Tochka27.Tag = "Tochki"
        Me.Tochka27.UseVisualStyleBackColor = True
        '
        'Tochka26
        '
        Me.Tochka26.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka26, "Tochka26")
        Me.Tochka26.Name = "Tochka26"
        Me.Tochka26.Tag = "Tochki"
        Me.Tochka26.UseVisualStyleBackColor = True
        '
        'Tochka25
        '
        Me.Tochka25.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka25, "Tochka25")
        Me.Tochka25.Name = "Tochka25"
        Me.Tochka25.Tag = "Tochki"
        Me.Tochka25.UseVisualStyleBackColor = True
        '
        'Tochka24
        '
        Me.Tochka24.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka24, "Tochka24")
        Me.Tochka24.Name = "Tochka24"
        Me.Tochka24.Tag = "Tochki"
        Me.Tochka24.UseVisualStyleBackColor = True
        '
        'Tochka23
        '
        Me.Tochka23.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka23, "Tochka23")
        Me.Tochka23.Name = "Tochka23"
        Me.Tochka23.Tag = "Tochki"
        Me.Tochka23.UseVisualStyleBackColor = True
        '
        'Tochka22
        '
        Me.Tochka22.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka22, "Tochka22")
        Me.Tochka22.Name = "Tochka22"
        Me.Tochka22.Tag = "Tochki"
        Me.Tochka22.UseVisualStyleBackColor = True
        '
        'Tochka21
        '
        Me.Tochka21.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka21, "Tochka21")
        Me.Tochka21.Name = "Tochka21"
        Me.Tochka21.Tag = "Tochki"
        Me.Tochka21.UseVisualStyleBackColor = True
        '
        'Tochka15
        '
        Me.Tochka15.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka15, "Tochka15")
        Me.Tochka15.Name = "Tochka15"
        Me.Tochka15.Tag = "Tochki"
        Me.Tochka15.UseVisualStyleBackColor = True
        '
        'Tochka20
        '
        Me.Tochka20.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka20, "Tochka20")
        Me.Tochka20.Name = "Tochka20"
        Me.Tochka20.Tag = "Tochki"
        Me.Tochka20.UseVisualStyleBackColor = True
        '
        'Tochka16
        '
        Me.Tochka16.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka16, "Tochka16")
        Me.Tochka16.Name = "Tochka16"
        Me.Tochka16.Tag = "Tochki"
        Me.Tochka16.UseVisualStyleBackColor = True
        '
        'Tochka19
        '
        Me.Tochka19.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka19, "Tochka19")
        Me.Tochka19.Name = "Tochka19"
        Me.Tochka19.Tag = "Tochki"
        Me.Tochka19.UseVisualStyleBackColor = True
        '
        'Tochka17
        '
        Me.Tochka17.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka17, "Tochka17")
        Me.Tochka17.Name = "Tochka17"
        Me.Tochka17.Tag = "Tochki"
        Me.Tochka17.UseVisualStyleBackColor = True
        '
        'Tochka18
        '
        Me.Tochka18.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka18, "Tochka18")
        Me.Tochka18.Name = "Tochka18"
        Me.Tochka18.Tag = "Tochki"
        Me.Tochka18.UseVisualStyleBackColor = True
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column7, Me.Column4, Me.Column5, Me.Column6})
        Me.DataGridView1.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.White
        Me.DataGridView1.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView1.RowTemplate.Height = 17
        Me.DataGridView1.RowTemplate.ReadOnly = True
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.Column1, "Column1")
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Column2, "Column2")
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column7
        '
        Me.Column7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Column7, "Column7")
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Column4, "Column4")
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Column5, "Column5")
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Column6, "Column6")
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Tochka0
        '
        Me.Tochka0.BackColor = System.Drawing.Color.Transparent
        Me.Tochka0.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka0, "Tochka0")
        Me.Tochka0.Name = "Tochka0"
        Me.Tochka0.Tag = "Tochki"
        Me.Tochka0.UseVisualStyleBackColor = False
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Tochka1
        '
        Me.Tochka1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka1, "Tochka1")
        Me.Tochka1.Name = "Tochka1"
        Me.Tochka1.Tag = "Tochki"
        Me.Tochka1.UseVisualStyleBackColor = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Tochka2
        '
        Me.Tochka2.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka2, "Tochka2")
        Me.Tochka2.Name = "Tochka2"
        Me.Tochka2.Tag = "Tochki"
        Me.Tochka2.UseVisualStyleBackColor = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Tochka3
        '
        Me.Tochka3.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka3, "Tochka3")
        Me.Tochka3.Name = "Tochka3"
        Me.Tochka3.Tag = "Tochki"
        Me.Tochka3.UseVisualStyleBackColor = True
        '
        'Grafik1
        '
        resources.ApplyResources(Me.Grafik1, "Grafik1")
        Me.Grafik1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Grafik1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Grafik1.Name = "Grafik1"
        Me.Grafik1.TabStop = False
        '
        'Tochka4
        '
        Me.Tochka4.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka4, "Tochka4")
        Me.Tochka4.Name = "Tochka4"
        Me.Tochka4.Tag = "Tochki"
        Me.Tochka4.UseVisualStyleBackColor = True
        '
        'Button17
        '
        resources.ApplyResources(Me.Button17, "Button17")
        Me.Button17.Name = "Button17"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Tochka5
        '
        Me.Tochka5.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka5, "Tochka5")
        Me.Tochka5.Name = "Tochka5"
        Me.Tochka5.Tag = "Tochki"
        Me.Tochka5.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        resources.ApplyResources(Me.TableLayoutPanel4, "TableLayoutPanel4")
        Me.TableLayoutPanel4.Controls.Add(Me.RadioButton1, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.RadioButton2, 1, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Tochka6
        '
        Me.Tochka6.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka6, "Tochka6")
        Me.Tochka6.Name = "Tochka6"
        Me.Tochka6.Tag = "Tochki"
        Me.Tochka6.UseVisualStyleBackColor = True
        '
        'Tochka14
        '
        Me.Tochka14.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka14, "Tochka14")
        Me.Tochka14.Name = "Tochka14"
        Me.Tochka14.Tag = "Tochki"
        Me.Tochka14.UseVisualStyleBackColor = True
        '
        'Tochka7
        '
        Me.Tochka7.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka7, "Tochka7")
        Me.Tochka7.Name = "Tochka7"
        Me.Tochka7.Tag = "Tochki"
        Me.Tochka7.UseVisualStyleBackColor = True
        '
        'Tochka13
        '
        Me.Tochka13.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka13, "Tochka13")
        Me.Tochka13.Name = "Tochka13"
        Me.Tochka13.Tag = "Tochki"
        Me.Tochka13.UseVisualStyleBackColor = True
        '
        'Tochka8
        '
        Me.Tochka8.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka8, "Tochka8")
        Me.Tochka8.Name = "Tochka8"
        Me.Tochka8.Tag = "Tochki"
        Me.Tochka8.UseVisualStyleBackColor = True
        '
        'Tochka12
        '
        Me.Tochka12.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka12, "Tochka12")
        Me.Tochka12.Name = "Tochka12"
        Me.Tochka12.Tag = "Tochki"
        Me.Tochka12.UseVisualStyleBackColor = True
        '
        'Tochka9
        '
        Me.Tochka9.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka9, "Tochka9")
        Me.Tochka9.Name = "Tochka9"
        Me.Tochka9.Tag = "Tochki"
        Me.Tochka9.UseVisualStyleBackColor = True
        '
        'Tochka11
        '
        Me.Tochka11.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka11, "Tochka11")
        Me.Tochka11.Name = "Tochka11"
        Me.Tochka11.Tag = "Tochki"
        Me.Tochka11.UseVisualStyleBackColor = True
        '
        'Tochka10
        '
        Me.Tochka10.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Tochka10, "Tochka10")
        Me.Tochka10.Name = "Tochka10"
        Me.Tochka10.Tag = "Tochki"
        Me.Tochka10.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel4)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.TochkaK28)
        Me.Panel4.Controls.Add(Me.TochkaK27)
        Me.Panel4.Controls.Add(Me.TochkaK26)
        Me.Panel4.Controls.Add(Me.TochkaK25)
        Me.Panel4.Controls.Add(Me.TochkaK24)
        Me.Panel4.Controls.Add(Me.TochkaK23)
        Me.Panel4.Controls.Add(Me.TochkaK22)
        Me.Panel4.Controls.Add(Me.TochkaK21)
        Me.Panel4.Controls.Add(Me.TochkaK15)
        Me.Panel4.Controls.Add(Me.TochkaK20)
        Me.Panel4.Controls.Add(Me.TochkaK16)
        Me.Panel4.Controls.Add(Me.TochkaK19)
        Me.Panel4.Controls.Add(Me.TochkaK17)
        Me.Panel4.Controls.Add(Me.TochkaK18)
        Me.Panel4.Controls.Add(Me.GroupBox5)
        Me.Panel4.Controls.Add(Me.GroupBox3)
        Me.Panel4.Controls.Add(Me.DataGridView4)
        Me.Panel4.Controls.Add(Me.TochkaK0)
        Me.Panel4.Controls.Add(Me.TochkaK1)
        Me.Panel4.Controls.Add(Me.TochkaK2)
        Me.Panel4.Controls.Add(Me.TochkaK3)
        Me.Panel4.Controls.Add(Me.TochkaK4)
        Me.Panel4.Controls.Add(Me.TochkaK5)
        Me.Panel4.Controls.Add(Me.TochkaK6)
        Me.Panel4.Controls.Add(Me.TochkaK14)
        Me.Panel4.Controls.Add(Me.TochkaK7)
        Me.Panel4.Controls.Add(Me.TochkaK13)
        Me.Panel4.Controls.Add(Me.TochkaK8)
        Me.Panel4.Controls.Add(Me.TochkaK12)
        Me.Panel4.Controls.Add(Me.TochkaK9)
        Me.Panel4.Controls.Add(Me.TochkaK11)
        Me.Panel4.Controls.Add(Me.TochkaK10)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'TochkaK28
        '
        Me.TochkaK28.BackColor = System.Drawing.Color.Transparent
        Me.TochkaK28.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK28, "TochkaK28")
        Me.TochkaK28.Name = "TochkaK28"
        Me.TochkaK28.Tag = "Tochki"
        Me.TochkaK28.UseVisualStyleBackColor = False
        '
        'TochkaK27
        '
        Me.TochkaK27.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK27, "TochkaK27")
        Me.TochkaK27.Name = "TochkaK27"
        Me.TochkaK27.Tag = "Tochki"
        Me.TochkaK27.UseVisualStyleBackColor = True
        '
        'TochkaK26
        '
        Me.TochkaK26.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK26, "TochkaK26")
        Me.TochkaK26.Name = "TochkaK26"
        Me.TochkaK26.Tag = "Tochki"
        Me.TochkaK26.UseVisualStyleBackColor = True
        '
        'TochkaK25
        '
        Me.TochkaK25.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK25, "TochkaK25")
        Me.TochkaK25.Name = "TochkaK25"
        Me.TochkaK25.Tag = "Tochki"
        Me.TochkaK25.UseVisualStyleBackColor = True
        '
        'TochkaK24
        '
        Me.TochkaK24.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK24, "TochkaK24")
        Me.TochkaK24.Name = "TochkaK24"
        Me.TochkaK24.Tag = "Tochki"
        Me.TochkaK24.UseVisualStyleBackColor = True
        '
        'TochkaK23
        '
        Me.TochkaK23.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK23, "TochkaK23")
        Me.TochkaK23.Name = "TochkaK23"
        Me.TochkaK23.Tag = "Tochki"
        Me.TochkaK23.UseVisualStyleBackColor = True
        '
        'TochkaK22
        '
        Me.TochkaK22.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK22, "TochkaK22")
        Me.TochkaK22.Name = "TochkaK22"
        Me.TochkaK22.Tag = "Tochki"
        Me.TochkaK22.UseVisualStyleBackColor = True
        '
        'TochkaK21
        '
        Me.TochkaK21.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK21, "TochkaK21")
        Me.TochkaK21.Name = "TochkaK21"
        Me.TochkaK21.Tag = "Tochki"
        Me.TochkaK21.UseVisualStyleBackColor = True
        '
        'TochkaK15
        '
        Me.TochkaK15.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK15, "TochkaK15")
        Me.TochkaK15.Name = "TochkaK15"
        Me.TochkaK15.Tag = "Tochki"
        Me.TochkaK15.UseVisualStyleBackColor = True
        '
        'TochkaK20
        '
        Me.TochkaK20.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK20, "TochkaK20")
        Me.TochkaK20.Name = "TochkaK20"
        Me.TochkaK20.Tag = "Tochki"
        Me.TochkaK20.UseVisualStyleBackColor = True
        '
        'TochkaK16
        '
        Me.TochkaK16.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK16, "TochkaK16")
        Me.TochkaK16.Name = "TochkaK16"
        Me.TochkaK16.Tag = "Tochki"
        Me.TochkaK16.UseVisualStyleBackColor = True
        '
        'TochkaK19
        '
        Me.TochkaK19.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK19, "TochkaK19")
        Me.TochkaK19.Name = "TochkaK19"
        Me.TochkaK19.Tag = "Tochki"
        Me.TochkaK19.UseVisualStyleBackColor = True
        '
        'TochkaK17
        '
        Me.TochkaK17.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK17, "TochkaK17")
        Me.TochkaK17.Name = "TochkaK17"
        Me.TochkaK17.Tag = "Tochki"
        Me.TochkaK17.UseVisualStyleBackColor = True
        '
        'TochkaK18
        '
        Me.TochkaK18.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK18, "TochkaK18")
        Me.TochkaK18.Name = "TochkaK18"
        Me.TochkaK18.Tag = "Tochki"
        Me.TochkaK18.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Controls.Add(Me.LabelTEMP)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'LabelTEMP
        '
        resources.ApplyResources(Me.LabelTEMP, "LabelTEMP")
        Me.LabelTEMP.ForeColor = System.Drawing.Color.DarkRed
        Me.LabelTEMP.Name = "LabelTEMP"
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.LabelADCNORM)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'LabelADCNORM
        '
        resources.ApplyResources(Me.LabelADCNORM, "LabelADCNORM")
        Me.LabelADCNORM.ForeColor = System.Drawing.Color.DarkRed
        Me.LabelADCNORM.Name = "LabelADCNORM"
        '
        'DataGridView4
        '
        Me.DataGridView4.AllowUserToAddRows = False
        Me.DataGridView4.AllowUserToDeleteRows = False
        Me.DataGridView4.AllowUserToResizeColumns = False
        Me.DataGridView4.AllowUserToResizeRows = False
        Me.DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView4.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.Column8, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.Column9})
        Me.DataGridView4.EnableHeadersVisualStyles = False
        resources.ApplyResources(Me.DataGridView4, "DataGridView4")
        Me.DataGridView4.MultiSelect = False
        Me.DataGridView4.Name = "DataGridView4"
        Me.DataGridView4.ReadOnly = True
        Me.DataGridView4.RowHeadersVisible = False
        Me.DataGridView4.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.White
        Me.DataGridView4.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView4.RowTemplate.Height = 17
        Me.DataGridView4.RowTemplate.ReadOnly = True
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.DataGridViewTextBoxColumn4, "DataGridViewTextBoxColumn4")
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.DataGridViewTextBoxColumn5, "DataGridViewTextBoxColumn5")
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column8
        '
        Me.Column8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Column8, "Column8")
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.DataGridViewTextBoxColumn6, "DataGridViewTextBoxColumn6")
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.DataGridViewTextBoxColumn7, "DataGridViewTextBoxColumn7")
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.DataGridViewTextBoxColumn8, "DataGridViewTextBoxColumn8")
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column9
        '
        Me.Column9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Column9, "Column9")
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        Me.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TochkaK0
        '
        Me.TochkaK0.BackColor = System.Drawing.Color.Transparent
        Me.TochkaK0.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK0, "TochkaK0")
        Me.TochkaK0.Name = "TochkaK0"
        Me.TochkaK0.Tag = "Tochki"
        Me.TochkaK0.UseVisualStyleBackColor = False
        '
        'TochkaK1
        '
        Me.TochkaK1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK1, "TochkaK1")
        Me.TochkaK1.Name = "TochkaK1"
        Me.TochkaK1.Tag = "Tochki"
        Me.TochkaK1.UseVisualStyleBackColor = True
        '
        'TochkaK2
        '
        Me.TochkaK2.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK2, "TochkaK2")
        Me.TochkaK2.Name = "TochkaK2"
        Me.TochkaK2.Tag = "Tochki"
        Me.TochkaK2.UseVisualStyleBackColor = True
        '
        'TochkaK3
        '
        Me.TochkaK3.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK3, "TochkaK3")
        Me.TochkaK3.Name = "TochkaK3"
        Me.TochkaK3.Tag = "Tochki"
        Me.TochkaK3.UseVisualStyleBackColor = True
        '
        'TochkaK4
        '
        Me.TochkaK4.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK4, "TochkaK4")
        Me.TochkaK4.Name = "TochkaK4"
        Me.TochkaK4.Tag = "Tochki"
        Me.TochkaK4.UseVisualStyleBackColor = True
        '
        'TochkaK5
        '
        Me.TochkaK5.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK5, "TochkaK5")
        Me.TochkaK5.Name = "TochkaK5"
        Me.TochkaK5.Tag = "Tochki"
        Me.TochkaK5.UseVisualStyleBackColor = True
        '
        'TochkaK6
        '
        Me.TochkaK6.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK6, "TochkaK6")
        Me.TochkaK6.Name = "TochkaK6"
        Me.TochkaK6.Tag = "Tochki"
        Me.TochkaK6.UseVisualStyleBackColor = True
        '
        'TochkaK14
        '
        Me.TochkaK14.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK14, "TochkaK14")
        Me.TochkaK14.Name = "TochkaK14"
        Me.TochkaK14.Tag = "Tochki"
        Me.TochkaK14.UseVisualStyleBackColor = True
        '
        'TochkaK7
        '
        Me.TochkaK7.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK7, "TochkaK7")
        Me.TochkaK7.Name = "TochkaK7"
        Me.TochkaK7.Tag = "Tochki"
        Me.TochkaK7.UseVisualStyleBackColor = True
        '
        'TochkaK13
        '
        Me.TochkaK13.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK13, "TochkaK13")
        Me.TochkaK13.Name = "TochkaK13"
        Me.TochkaK13.Tag = "Tochki"
        Me.TochkaK13.UseVisualStyleBackColor = True
        '
        'TochkaK8
        '
        Me.TochkaK8.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK8, "TochkaK8")
        Me.TochkaK8.Name = "TochkaK8"
        Me.TochkaK8.Tag = "Tochki"
        Me.TochkaK8.UseVisualStyleBackColor = True
        '
        'TochkaK12
        '
        Me.TochkaK12.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK12, "TochkaK12")
        Me.TochkaK12.Name = "TochkaK12"
        Me.TochkaK12.Tag = "Tochki"
        Me.TochkaK12.UseVisualStyleBackColor = True
        '
        'TochkaK9
        '
        Me.TochkaK9.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK9, "TochkaK9")
        Me.TochkaK9.Name = "TochkaK9"
        Me.TochkaK9.Tag = "Tochki"
        Me.TochkaK9.UseVisualStyleBackColor = True
        '
        'TochkaK11
        '
        Me.TochkaK11.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK11, "TochkaK11")
        Me.TochkaK11.Name = "TochkaK11"
        Me.TochkaK11.Tag = "Tochki"
        Me.TochkaK11.UseVisualStyleBackColor = True
        '
        'TochkaK10
        '
        Me.TochkaK10.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TochkaK10, "TochkaK10")
        Me.TochkaK10.Name = "TochkaK10"
        Me.TochkaK10.Tag = "Tochki"
        Me.TochkaK10.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel6
        '
        resources.ApplyResources(Me.TableLayoutPanel6, "TableLayoutPanel6")
        Me.TableLayoutPanel6.Controls.Add(Me.statusColor, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Status, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Label1, 2, 0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Name = "Label1"
        '
        'Timer6
        '
        Me.Timer6.Interval = 50
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.TableLayoutPanel6)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.statusColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grafik1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
