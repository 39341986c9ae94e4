Namespace Inventory
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmpro
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
        dsetu = New DataSet
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.Button16 = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.Button18 = New System.Windows.Forms.Button
        Me.Button19 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button20 = New System.Windows.Forms.Button
        Me.Button21 = New System.Windows.Forms.Button
        Me.Button22 = New System.Windows.Forms.Button
        Me.Button23 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.ComboBox7 = New System.Windows.Forms.ComboBox
        Me.ComboBox8 = New System.Windows.Forms.ComboBox
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.DataGridView2 = New System.Windows.Forms.DataGridView
        Me.DataGridView3 = New System.Windows.Forms.DataGridView
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.lstall = New System.Windows.Forms.ListBox
        Me.lstsome = New System.Windows.Forms.ListBox
        Me.Combocolor1 = New Inventory.combocolor
        Me.Combocolor2 = New Inventory.combocolor
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Navy
        Me.Panel1.BackgroundImage = My.Resources.title
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(640, 28)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabPage1, Me.TabPage2, Me.TabPage5, Me.TabPage4, Me.TabPage3})
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "المستخدمين"
        Me.TabPage1.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "عام"
        Me.TabPage2.UseVisualStyleBackColor = False
        '
        'TabPage5
        '
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Text = "الصلاحيات"
        Me.TabPage5.UseVisualStyleBackColor = False
        '
        'TabPage4
        '
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Text = "الالوان"
        Me.TabPage4.UseVisualStyleBackColor = False
        '
        'TabPage3
        '
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Text = "سجل العمليات"
        Me.TabPage3.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(610, 130)
        Me.GroupBox3.Text = "بيانات المستخدم"
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(330, 20)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(160, 20)
        Me.GroupBox3.Controls.Add(Me.TextBox3)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(500, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 16)
        Me.Label5.Text = "اسم المستخدم"
        Me.GroupBox3.Controls.Add(Me.Label5)
        '
        'TextBox4
        '
        Me.TextBox4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox4.Location = New System.Drawing.Point(330, 46)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(160, 20)
        Me.GroupBox3.Controls.Add(Me.TextBox4)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(500, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.Text = "كلمة السر"
        Me.GroupBox3.Controls.Add(Me.Label1)
        '
        'TextBox5
        '
        Me.TextBox5.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox5.Location = New System.Drawing.Point(330, 72)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(160, 20)
        Me.GroupBox3.Controls.Add(Me.TextBox5)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(500, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.Text = "تأكيد كلمة السر"
        Me.GroupBox3.Controls.Add(Me.Label2)
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(330, 98)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(160, 21)
        Me.GroupBox3.Controls.Add(Me.ComboBox1)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(500, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.Text = "الصلاحية"
        Me.GroupBox3.Controls.Add(Me.Label3)
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(200, 18)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(110, 28)
        Me.Button8.Text = "اضافة"
        Me.GroupBox3.Controls.Add(Me.Button8)
        '
        'Button17
        '
        Me.Button17.Enabled = False
        Me.Button17.Location = New System.Drawing.Point(200, 50)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(110, 28)
        Me.Button17.Text = "تعديل"
        Me.GroupBox3.Controls.Add(Me.Button17)
        '
        'Button16
        '
        Me.Button16.Enabled = False
        Me.Button16.Location = New System.Drawing.Point(200, 82)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(110, 28)
        Me.Button16.Text = "حذف"
        Me.GroupBox3.Controls.Add(Me.Button16)
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(20, 18)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(150, 28)
        Me.Button9.Text = "الصلاحيات"
        Me.GroupBox3.Controls.Add(Me.Button9)
        '
        'DataGridView2
        '
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView2.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView2.Location = New System.Drawing.Point(8, 142)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.Size = New System.Drawing.Size(610, 250)
        Me.TabPage1.Controls.Add(Me.DataGridView2)
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(450, 16)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(160, 16)
        Me.Label18.Text = "مسار قاعدة البيانات"
        Me.TabPage2.Controls.Add(Me.Label18)
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(100, 14)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(340, 20)
        Me.TabPage2.Controls.Add(Me.TextBox1)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(20, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(70, 24)
        Me.Button1.Text = "..."
        Me.TabPage2.Controls.Add(Me.Button1)
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.Location = New System.Drawing.Point(490, 50)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(120, 100)
        Me.TabPage2.Controls.Add(Me.PictureBox1)
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(370, 50)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(110, 28)
        Me.Button10.Text = "اختيار صورة"
        Me.TabPage2.Controls.Add(Me.Button10)
        '
        'CheckBox1
        '
        Me.CheckBox1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox1.Location = New System.Drawing.Point(440, 170)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(170, 20)
        Me.CheckBox1.Text = "تشغيل الاصوات"
        Me.TabPage2.Controls.Add(Me.CheckBox1)
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(440, 204)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(170, 16)
        Me.Label14.Text = "تحديث التنبيهات (دقيقة)"
        Me.TabPage2.Controls.Add(Me.Label14)
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Minimum = 1
        Me.NumericUpDown1.Maximum = 1440
        Me.NumericUpDown1.Value = 5
        Me.NumericUpDown1.Location = New System.Drawing.Point(360, 202)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(70, 20)
        Me.TabPage2.Controls.Add(Me.NumericUpDown1)
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(440, 234)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(170, 16)
        Me.Label15.Text = "سرعة شريط التنبيهات"
        Me.TabPage2.Controls.Add(Me.Label15)
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Minimum = 1
        Me.NumericUpDown2.Maximum = 50
        Me.NumericUpDown2.Value = 2
        Me.NumericUpDown2.Location = New System.Drawing.Point(360, 232)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(70, 20)
        Me.TabPage2.Controls.Add(Me.NumericUpDown2)
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(520, 12)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(90, 16)
        Me.Label20.Text = "المستخدم"
        Me.TabPage5.Controls.Add(Me.Label20)
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Location = New System.Drawing.Point(330, 10)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(180, 21)
        Me.TabPage5.Controls.Add(Me.ComboBox3)
        '
        'lstall
        '
        Me.lstall.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstall.Location = New System.Drawing.Point(380, 40)
        Me.lstall.Name = "lstall"
        Me.lstall.Size = New System.Drawing.Size(230, 310)
        Me.TabPage5.Controls.Add(Me.lstall)
        '
        'lstsome
        '
        Me.lstsome.Location = New System.Drawing.Point(8, 40)
        Me.lstsome.Name = "lstsome"
        Me.lstsome.Size = New System.Drawing.Size(230, 310)
        Me.TabPage5.Controls.Add(Me.lstsome)
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(250, 60)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(120, 28)
        Me.Button6.Text = "<< اضافة"
        Me.TabPage5.Controls.Add(Me.Button6)
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(250, 94)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(120, 28)
        Me.Button7.Text = "حذف >>"
        Me.TabPage5.Controls.Add(Me.Button7)
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(250, 150)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(120, 28)
        Me.Button20.Text = "كل الصلاحيات"
        Me.TabPage5.Controls.Add(Me.Button20)
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(250, 184)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(120, 28)
        Me.Button21.Text = "الغاء الكل"
        Me.TabPage5.Controls.Add(Me.Button21)
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(250, 300)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(120, 32)
        Me.Button14.Text = "حفظ الصلاحيات"
        Me.TabPage5.Controls.Add(Me.Button14)
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(470, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(140, 16)
        Me.Label21.Text = "النافذة"
        Me.TabPage4.Controls.Add(Me.Label21)
        '
        'ComboBox6
        '
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.Location = New System.Drawing.Point(260, 14)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(200, 21)
        Me.TabPage4.Controls.Add(Me.ComboBox6)
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(470, 48)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(140, 16)
        Me.Label22.Text = "لون الخلفية / لون الخط"
        Me.TabPage4.Controls.Add(Me.Label22)
        '
        'Combocolor1
        '
        Me.Combocolor1.DisplayMember = "Name"
        Me.Combocolor1.Location = New System.Drawing.Point(260, 46)
        Me.Combocolor1.Name = "Combocolor1"
        Me.Combocolor1.Size = New System.Drawing.Size(200, 21)
        Me.TabPage4.Controls.Add(Me.Combocolor1)
        '
        'Combocolor2
        '
        Me.Combocolor2.DisplayMember = "Name"
        Me.Combocolor2.Location = New System.Drawing.Point(260, 76)
        Me.Combocolor2.Name = "Combocolor2"
        Me.Combocolor2.Size = New System.Drawing.Size(200, 21)
        Me.TabPage4.Controls.Add(Me.Combocolor2)
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(100, 14)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(150, 28)
        Me.Button22.Text = "عرض النافذة"
        Me.TabPage4.Controls.Add(Me.Button22)
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(260, 120)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(200, 28)
        Me.Button15.Text = "الالوان الافتراضية"
        Me.TabPage4.Controls.Add(Me.Button15)
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(260, 154)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(200, 28)
        Me.Button18.Text = "تحميل الالوان المحفوظة"
        Me.TabPage4.Controls.Add(Me.Button18)
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(260, 188)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(200, 28)
        Me.Button19.Text = "حفظ الالوان"
        Me.TabPage4.Controls.Add(Me.Button19)
        '
        'TextBox9
        '
        Me.TextBox9.Visible = False
        Me.TextBox9.Location = New System.Drawing.Point(8, 240)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(600, 20)
        Me.TabPage4.Controls.Add(Me.TextBox9)
        '
        'TextBox10
        '
        Me.TextBox10.Visible = False
        Me.TextBox10.Location = New System.Drawing.Point(8, 266)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(600, 20)
        Me.TabPage4.Controls.Add(Me.TextBox10)
        '
        'ComboBox7
        '
        Me.ComboBox7.Location = New System.Drawing.Point(400, 10)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(150, 21)
        Me.TabPage3.Controls.Add(Me.ComboBox7)
        '
        'ComboBox8
        '
        Me.ComboBox8.Location = New System.Drawing.Point(200, 10)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(150, 21)
        Me.TabPage3.Controls.Add(Me.ComboBox8)
        '
        'DataGridView3
        '
        Me.DataGridView3.ReadOnly = True
        Me.DataGridView3.AllowUserToAddRows = False
        Me.DataGridView3.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView3.Location = New System.Drawing.Point(8, 40)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.Size = New System.Drawing.Size(610, 300)
        Me.TabPage3.Controls.Add(Me.DataGridView3)
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(440, 350)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(170, 28)
        Me.Button23.Text = "عمليات اليوم"
        Me.TabPage3.Controls.Add(Me.Button23)
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(250, 350)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(170, 28)
        Me.Button13.Text = "حذف عمليات اليوم"
        Me.TabPage3.Controls.Add(Me.Button13)
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(60, 350)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(170, 28)
        Me.Button12.Text = "حذف جميع العمليات"
        Me.TabPage3.Controls.Add(Me.Button12)
        '
        'Button11
        '
        Me.Button11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button11.ForeColor = System.Drawing.Color.White
        Me.Button11.Location = New System.Drawing.Point(604, 1)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(30, 24)
        Me.Button11.Text = "X"
        Me.Panel1.Controls.Add(Me.Button11)
        '
        'lstall
        '
        Me.lstall.Items.AddRange(New Object() {"اضافة مورد", "تعديل مورد", "حذف مورد", "اضافة مخزن", "تعديل مخزن", "حذف مخزن", "اضافة مستلم", "تعديل مستلم", "حذف مستلم", "اضافة صنف", "تعديل صنف", "حذف صنف", "تسجيل سندات دخول", "تعديل سند دخول", "حذف سند دخول", "اضافة وحدة", "تعديل وحدة", "حذف وحدة", "اضافة مجموعة", "تعديل مجموعة", "حذف مجموعة", "تسجيل سند خروج", "تعديل سند خروج", "حذف سند خروج", "تسجيل سند تالف", "تعديل سند تالف", "حذف سند تالف", "تسجيل سند مرتجع", "تعديل سند مرتجع", "حذف سند مرتجع"})
        '
        'ComboBox1
        '
        Me.ComboBox1.Items.AddRange(New Object() {"مدير", "مستخدم"})
        '
        'declared by the pieces, used by no code: not placed
        '
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox6.Name = "TextBox6"
        Me.DataGridView1.Name = "DataGridView1"
        Me.ComboBox2.Name = "ComboBox2"
        Me.Button2.Name = "Button2"
        Me.Button3.Name = "Button3"
        Me.Button4.Name = "Button4"
        '
        'frmpro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 460)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.BackColor = System.Drawing.Color.Black
        Me.ForeColor = System.Drawing.Color.Cyan
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmpro"
        Me.ShowInTaskbar = False
        Me.Text = "نافذة الخصائص"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
End Namespace
