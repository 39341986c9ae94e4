Namespace Inventory
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.pnlstorage = New System.Windows.Forms.FlowLayoutPanel
        Me.floreports = New System.Windows.Forms.FlowLayoutPanel
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.floscroll = New System.Windows.Forms.FlowLayoutPanel
        Me.flomin = New System.Windows.Forms.FlowLayoutPanel
        Me.flomax = New System.Windows.Forms.FlowLayoutPanel
        Me.floorder = New System.Windows.Forms.FlowLayoutPanel
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button16 = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.Button18 = New System.Windows.Forms.Button
        Me.Button20 = New System.Windows.Forms.Button
        Me.Button21 = New System.Windows.Forms.Button
        Me.Button22 = New System.Windows.Forms.Button
        Me.Button23 = New System.Windows.Forms.Button
        Me.Button25 = New System.Windows.Forms.Button
        Me.Button26 = New System.Windows.Forms.Button
        Me.btnstorag = New System.Windows.Forms.Button
        Me.btnreports = New System.Windows.Forms.Button
        Me.btnsupp = New System.Windows.Forms.Button
        Me.btncust = New System.Windows.Forms.Button
        Me.btnpro = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button24 = New System.Windows.Forms.Button
        Me.Button19 = New System.Windows.Forms.Button
        Me.btnclose = New System.Windows.Forms.Button
        Me.btnmaxmize = New System.Windows.Forms.Button
        Me.btnminimize = New System.Windows.Forms.Button
        Me.btnusername = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.txtscroll = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer6 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer7 = New System.Windows.Forms.Timer(Me.components)
        Me.Refresh = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lines = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.خروجمؤقتToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.اغلاقToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.moveto = New System.Windows.Forms.ToolStripMenuItem
        Me.viewreport = New System.Windows.Forms.ToolStripMenuItem
        Me.lstmin = New System.Windows.Forms.ToolStripMenuItem
        Me.lstmax = New System.Windows.Forms.ToolStripMenuItem
        Me.lstorder = New System.Windows.Forms.ToolStripMenuItem
        Me.vmin = New System.Windows.Forms.ToolStripMenuItem
        Me.vmax = New System.Windows.Forms.ToolStripMenuItem
        Me.vorder = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.pnlstorage.SuspendLayout()
        Me.floreports.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.floscroll.SuspendLayout()
        Me.flomin.SuspendLayout()
        Me.flomax.SuspendLayout()
        Me.floorder.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Navy
        Me.Panel1.BackgroundImage = My.Resources.title
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.btnclose)
        Me.Panel1.Controls.Add(Me.btnmaxmize)
        Me.Panel1.Controls.Add(Me.btnminimize)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1024, 30)
        '
        'btnclose
        '
        Me.btnclose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnclose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnclose.ForeColor = System.Drawing.Color.White
        Me.btnclose.Location = New System.Drawing.Point(988, 2)
        Me.btnclose.Name = "btnclose"
        Me.btnclose.Size = New System.Drawing.Size(32, 26)
        Me.btnclose.Text = "X"
        Me.btnclose.TabStop = False
        '
        'btnmaxmize
        '
        Me.btnmaxmize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnmaxmize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnmaxmize.ForeColor = System.Drawing.Color.White
        Me.btnmaxmize.Location = New System.Drawing.Point(952, 2)
        Me.btnmaxmize.Name = "btnmaxmize"
        Me.btnmaxmize.Size = New System.Drawing.Size(32, 26)
        Me.btnmaxmize.Text = "□"
        Me.btnmaxmize.TabStop = False
        '
        'btnminimize
        '
        Me.btnminimize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnminimize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnminimize.ForeColor = System.Drawing.Color.White
        Me.btnminimize.Location = New System.Drawing.Point(916, 2)
        Me.btnminimize.Name = "btnminimize"
        Me.btnminimize.Size = New System.Drawing.Size(32, 26)
        Me.btnminimize.Text = "_"
        Me.btnminimize.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.MidnightBlue
        Me.Panel3.Controls.Add(Me.btnstorag)
        Me.Panel3.Controls.Add(Me.btnreports)
        Me.Panel3.Controls.Add(Me.btnsupp)
        Me.Panel3.Controls.Add(Me.btncust)
        Me.Panel3.Controls.Add(Me.btnpro)
        Me.Panel3.Controls.Add(Me.btnusername)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1024, 44)
        '
        'btnstorag
        '
        Me.btnstorag.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnstorag.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnstorag.ForeColor = System.Drawing.Color.White
        Me.btnstorag.Location = New System.Drawing.Point(10, 5)
        Me.btnstorag.Name = "btnstorag"
        Me.btnstorag.Size = New System.Drawing.Size(110, 34)
        Me.btnstorag.Text = "المخازن"
        Me.btnstorag.UseVisualStyleBackColor = False
        '
        'btnreports
        '
        Me.btnreports.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnreports.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnreports.ForeColor = System.Drawing.Color.White
        Me.btnreports.Location = New System.Drawing.Point(130, 5)
        Me.btnreports.Name = "btnreports"
        Me.btnreports.Size = New System.Drawing.Size(110, 34)
        Me.btnreports.Text = "التقارير"
        Me.btnreports.UseVisualStyleBackColor = False
        '
        'btnsupp
        '
        Me.btnsupp.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnsupp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnsupp.ForeColor = System.Drawing.Color.White
        Me.btnsupp.Location = New System.Drawing.Point(250, 5)
        Me.btnsupp.Name = "btnsupp"
        Me.btnsupp.Size = New System.Drawing.Size(110, 34)
        Me.btnsupp.Text = "الموردين"
        Me.btnsupp.UseVisualStyleBackColor = False
        '
        'btncust
        '
        Me.btncust.BackColor = System.Drawing.Color.RoyalBlue
        Me.btncust.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btncust.ForeColor = System.Drawing.Color.White
        Me.btncust.Location = New System.Drawing.Point(370, 5)
        Me.btncust.Name = "btncust"
        Me.btncust.Size = New System.Drawing.Size(110, 34)
        Me.btncust.Text = "المستلمين"
        Me.btncust.UseVisualStyleBackColor = False
        '
        'btnpro
        '
        Me.btnpro.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnpro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnpro.ForeColor = System.Drawing.Color.White
        Me.btnpro.Location = New System.Drawing.Point(490, 5)
        Me.btnpro.Name = "btnpro"
        Me.btnpro.Size = New System.Drawing.Size(110, 34)
        Me.btnpro.Text = "الخصائص"
        Me.btnpro.UseVisualStyleBackColor = False
        '
        'btnusername
        '
        Me.btnusername.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnusername.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnusername.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnusername.ForeColor = System.Drawing.Color.White
        Me.btnusername.Location = New System.Drawing.Point(794, 5)
        Me.btnusername.Name = "btnusername"
        Me.btnusername.Size = New System.Drawing.Size(220, 34)
        Me.btnusername.Text = "المستخدم"
        Me.btnusername.UseVisualStyleBackColor = False
        '
        'pnlstorage
        '
        Me.pnlstorage.BackColor = System.Drawing.Color.MidnightBlue
        Me.pnlstorage.Controls.Add(Me.Button1)
        Me.pnlstorage.Controls.Add(Me.Button5)
        Me.pnlstorage.Controls.Add(Me.Button3)
        Me.pnlstorage.Controls.Add(Me.Button4)
        Me.pnlstorage.Controls.Add(Me.Button2)
        Me.pnlstorage.Controls.Add(Me.Button10)
        Me.pnlstorage.Controls.Add(Me.Button14)
        Me.pnlstorage.Controls.Add(Me.Button15)
        Me.pnlstorage.Location = New System.Drawing.Point(10, 74)
        Me.pnlstorage.Name = "pnlstorage"
        Me.pnlstorage.Size = New System.Drawing.Size(170, 0)
        Me.pnlstorage.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(160, 30)
        Me.Button1.Text = "المخازن"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.ForeColor = System.Drawing.Color.White
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(160, 30)
        Me.Button5.Text = "الاصناف"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.ForeColor = System.Drawing.Color.White
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(160, 30)
        Me.Button3.Text = "سند الادخال"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.ForeColor = System.Drawing.Color.White
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(160, 30)
        Me.Button4.Text = "سند الخروج"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(160, 30)
        Me.Button2.Text = "الوحدات"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button10.ForeColor = System.Drawing.Color.White
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(160, 30)
        Me.Button10.Text = "المجموعات"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Button14
        '
        Me.Button14.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button14.ForeColor = System.Drawing.Color.White
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(160, 30)
        Me.Button14.Text = "تسجيل التالف"
        Me.Button14.UseVisualStyleBackColor = False
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button15.ForeColor = System.Drawing.Color.White
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(160, 30)
        Me.Button15.Text = "المرتجعات"
        Me.Button15.UseVisualStyleBackColor = False
        '
        'floreports
        '
        Me.floreports.BackColor = System.Drawing.Color.MidnightBlue
        Me.floreports.Controls.Add(Me.Button11)
        Me.floreports.Controls.Add(Me.Button12)
        Me.floreports.Controls.Add(Me.Button13)
        Me.floreports.Controls.Add(Me.Button16)
        Me.floreports.Controls.Add(Me.Button17)
        Me.floreports.Controls.Add(Me.Button18)
        Me.floreports.Controls.Add(Me.Button20)
        Me.floreports.Controls.Add(Me.Button21)
        Me.floreports.Controls.Add(Me.Button22)
        Me.floreports.Controls.Add(Me.Button23)
        Me.floreports.Controls.Add(Me.Button25)
        Me.floreports.Controls.Add(Me.Button26)
        Me.floreports.Location = New System.Drawing.Point(10, 74)
        Me.floreports.Name = "floreports"
        Me.floreports.Size = New System.Drawing.Size(170, 0)
        Me.floreports.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        '
        'Button11
        '
        Me.Button11.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button11.ForeColor = System.Drawing.Color.White
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(160, 30)
        Me.Button11.Text = "تقرير المدخلات"
        Me.Button11.UseVisualStyleBackColor = False
        '
        'Button12
        '
        Me.Button12.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button12.ForeColor = System.Drawing.Color.White
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(160, 30)
        Me.Button12.Text = "سند الخروج"
        Me.Button12.UseVisualStyleBackColor = False
        '
        'Button13
        '
        Me.Button13.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button13.ForeColor = System.Drawing.Color.White
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(160, 30)
        Me.Button13.Text = "تقرير الاصناف"
        Me.Button13.UseVisualStyleBackColor = False
        '
        'Button16
        '
        Me.Button16.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button16.ForeColor = System.Drawing.Color.White
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(160, 30)
        Me.Button16.Text = "تقرير التالف"
        Me.Button16.UseVisualStyleBackColor = False
        '
        'Button17
        '
        Me.Button17.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button17.ForeColor = System.Drawing.Color.White
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(160, 30)
        Me.Button17.Text = "تقرير المرتجعات"
        Me.Button17.UseVisualStyleBackColor = False
        '
        'Button18
        '
        Me.Button18.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button18.ForeColor = System.Drawing.Color.White
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(160, 30)
        Me.Button18.Text = "تقرير المخزن"
        Me.Button18.UseVisualStyleBackColor = False
        '
        'Button20
        '
        Me.Button20.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button20.ForeColor = System.Drawing.Color.White
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(160, 30)
        Me.Button20.Text = "تقرير الموردين"
        Me.Button20.UseVisualStyleBackColor = False
        '
        'Button21
        '
        Me.Button21.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button21.ForeColor = System.Drawing.Color.White
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(160, 30)
        Me.Button21.Text = "تقرير المستلمين"
        Me.Button21.UseVisualStyleBackColor = False
        '
        'Button22
        '
        Me.Button22.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button22.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button22.ForeColor = System.Drawing.Color.White
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(160, 30)
        Me.Button22.Text = "تقرير حدود الاصناف"
        Me.Button22.UseVisualStyleBackColor = False
        '
        'Button23
        '
        Me.Button23.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button23.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button23.ForeColor = System.Drawing.Color.White
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(160, 30)
        Me.Button23.Text = "تقرير المرتجعات (2)"
        Me.Button23.UseVisualStyleBackColor = False
        '
        'Button25
        '
        Me.Button25.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button25.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button25.ForeColor = System.Drawing.Color.White
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(160, 30)
        Me.Button25.Text = "نشاط المستلمين"
        Me.Button25.UseVisualStyleBackColor = False
        '
        'Button26
        '
        Me.Button26.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button26.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button26.ForeColor = System.Drawing.Color.White
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(160, 30)
        Me.Button26.Text = "نشاط الموردين"
        Me.Button26.UseVisualStyleBackColor = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.BackColor = System.Drawing.Color.MidnightBlue
        Me.FlowLayoutPanel1.Controls.Add(Me.TextBox1)
        Me.FlowLayoutPanel1.Controls.Add(Me.TextBox2)
        Me.FlowLayoutPanel1.Controls.Add(Me.Button8)
        Me.FlowLayoutPanel1.Controls.Add(Me.Button7)
        Me.FlowLayoutPanel1.Controls.Add(Me.Button9)
        Me.FlowLayoutPanel1.Controls.Add(Me.Button24)
        Me.FlowLayoutPanel1.Controls.Add(Me.Button19)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(794, 74)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(220, 0)
        '
        'TextBox1
        '
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(208, 20)
        Me.TextBox1.Text = "اسم المستخدم"
        '
        'TextBox2
        '
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(208, 20)
        Me.TextBox2.Text = "كلمة المرور"
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button8.ForeColor = System.Drawing.Color.White
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(101, 30)
        Me.Button8.Text = "دخول"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button7.ForeColor = System.Drawing.Color.White
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(101, 30)
        Me.Button7.Text = "خروج مؤقت"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button9.ForeColor = System.Drawing.Color.White
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(101, 30)
        Me.Button9.Text = "خروج"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button24
        '
        Me.Button24.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button24.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button24.ForeColor = System.Drawing.Color.White
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(101, 30)
        Me.Button24.Text = "حول البرنامج"
        Me.Button24.UseVisualStyleBackColor = False
        '
        'Button19
        '
        Me.Button19.BackColor = System.Drawing.Color.RoyalBlue
        Me.Button19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button19.ForeColor = System.Drawing.Color.White
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(101, 30)
        Me.Button19.Text = "ملء الشاشة"
        Me.Button19.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.ListView1)
        Me.Panel2.Controls.Add(Me.Button6)
        Me.Panel2.Location = New System.Drawing.Point(364, 74)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(420, 25)
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.DarkOrange
        Me.Button6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.ForeColor = System.Drawing.Color.Black
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(420, 25)
        Me.Button6.Text = "   تحذير.... يوجد لديك عدد     0:  رساله  "
        Me.Button6.UseVisualStyleBackColor = False
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader6, Me.ColumnHeader8})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(0, 25)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(420, 0)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "الرساله"
        Me.ColumnHeader1.Width = 220
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "المستخدم"
        Me.ColumnHeader2.Width = 80
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "التاريخ"
        Me.ColumnHeader3.Width = 80
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "الوقت"
        Me.ColumnHeader4.Width = 70
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "الفورم"
        Me.ColumnHeader6.Width = 90
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "تفاصيل"
        Me.ColumnHeader8.Width = 100
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        '
        'Panel4
        '
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Visible = False
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Black
        Me.Panel5.Controls.Add(Me.floscroll)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1024, 30)
        '
        'floscroll
        '
        Me.floscroll.AutoSize = True
        Me.floscroll.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.floscroll.Controls.Add(Me.txtscroll)
        Me.floscroll.Controls.Add(Me.PictureBox3)
        Me.floscroll.Controls.Add(Me.flomin)
        Me.floscroll.Controls.Add(Me.Label1)
        Me.floscroll.Controls.Add(Me.PictureBox2)
        Me.floscroll.Controls.Add(Me.flomax)
        Me.floscroll.Controls.Add(Me.Label2)
        Me.floscroll.Controls.Add(Me.PictureBox1)
        Me.floscroll.Controls.Add(Me.floorder)
        Me.floscroll.Location = New System.Drawing.Point(0, 3)
        Me.floscroll.Name = "floscroll"
        Me.floscroll.WrapContents = False
        '
        'flomin
        '
        Me.flomin.AutoSize = True
        Me.flomin.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flomin.Name = "flomin"
        Me.flomin.WrapContents = False
        '
        'flomax
        '
        Me.flomax.AutoSize = True
        Me.flomax.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flomax.Name = "flomax"
        Me.flomax.WrapContents = False
        '
        'floorder
        '
        Me.floorder.AutoSize = True
        Me.floorder.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.floorder.Name = "floorder"
        Me.floorder.WrapContents = False
        '
        'txtscroll
        '
        Me.txtscroll.AutoSize = True
        Me.txtscroll.ContextMenuStrip = Me.lines
        Me.txtscroll.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtscroll.ForeColor = System.Drawing.Color.White
        Me.txtscroll.Name = "txtscroll"
        Me.txtscroll.Text = "تنبيهات المخزون :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ContextMenuStrip = Me.lines
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "   |   "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ContextMenuStrip = Me.lines
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "   |   "
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.Red
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(14, 14)
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.LimeGreen
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(14, 14)
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Orange
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(14, 14)
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.خروجمؤقتToolStripMenuItem, Me.اغلاقToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'lines
        '
        Me.lines.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.moveto, Me.viewreport})
        Me.lines.Name = "lines"
        Me.moveto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lstmin, Me.lstmax, Me.lstorder})
        Me.viewreport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.vmin, Me.vmax, Me.vorder})
        '
        'خروجمؤقتToolStripMenuItem
        '
        Me.خروجمؤقتToolStripMenuItem.Name = "خروجمؤقتToolStripMenuItem"
        Me.خروجمؤقتToolStripMenuItem.Text = "خروج مؤقت"
        '
        'اغلاقToolStripMenuItem
        '
        Me.اغلاقToolStripMenuItem.Name = "اغلاقToolStripMenuItem"
        Me.اغلاقToolStripMenuItem.Text = "اغلاق"
        '
        'moveto
        '
        Me.moveto.Name = "moveto"
        Me.moveto.Text = "انتقال الى"
        '
        'viewreport
        '
        Me.viewreport.Name = "viewreport"
        Me.viewreport.Text = "عرض التقرير"
        '
        'lstmin
        '
        Me.lstmin.Name = "lstmin"
        Me.lstmin.Text = "الحد الادنى"
        '
        'lstmax
        '
        Me.lstmax.Name = "lstmax"
        Me.lstmax.Text = "الحد الاعلى"
        '
        'lstorder
        '
        Me.lstorder.Name = "lstorder"
        Me.lstorder.Text = "حد الطلب"
        '
        'vmin
        '
        Me.vmin.Name = "vmin"
        Me.vmin.Text = "الحد الادنى للاصناف"
        '
        'vmax
        '
        Me.vmax.Name = "vmax"
        Me.vmax.Text = "الحد الاعلى للاصناف"
        '
        'vorder
        '
        Me.vorder.Name = "vorder"
        Me.vorder.Text = "حد طلب الاصناف"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Icon = System.Drawing.SystemIcons.Application
        Me.NotifyIcon1.Text = "برنامج المخازن"
        Me.NotifyIcon1.Visible = True
        ' The tray icon (and a balloon it showed) is removed while the display is still there when
        ' the program ends; on Mono its finalizer would otherwise hang the exit.
        AddHandler System.AppDomain.CurrentDomain.ProcessExit, Sub() Me.NotifyIcon1.Dispose()
        '
        'Timer1
        '
        Me.Timer1.Interval = 40
        '
        'Timer2
        '
        Me.Timer2.Interval = 40
        '
        'Timer3
        '
        Me.Timer3.Interval = 800
        Me.Timer3.Enabled = True
        '
        'Timer4
        '
        Me.Timer4.Interval = 50
        Me.Timer4.Enabled = True
        '
        'Timer5
        '
        Me.Timer5.Interval = 100
        '
        'Timer6
        '
        Me.Timer6.Interval = 500
        Me.Timer6.Enabled = True
        '
        'Timer7
        '
        Me.Timer7.Interval = 40
        '
        'Refresh
        '
        Me.Refresh.Interval = 300000
        Me.Refresh.Enabled = True
        '
        'frmmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.MediumBlue
        Me.ClientSize = New System.Drawing.Size(1024, 700)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.floreports)
        Me.Controls.Add(Me.pnlstorage)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.Yellow
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = System.Drawing.SystemIcons.Application
        Me.Name = "frmmain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "برنامج المخازن"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.pnlstorage.ResumeLayout(False)
        Me.pnlstorage.PerformLayout()
        Me.floreports.ResumeLayout(False)
        Me.floreports.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.floscroll.ResumeLayout(False)
        Me.floscroll.PerformLayout()
        Me.flomin.ResumeLayout(False)
        Me.flomin.PerformLayout()
        Me.flomax.ResumeLayout(False)
        Me.flomax.PerformLayout()
        Me.floorder.ResumeLayout(False)
        Me.floorder.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
