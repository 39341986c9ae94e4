' Declares the main window of an inventory application: its controls, one shared instance of each
' other form and report it opens, and its window and drag state. The controls are WithEvents
' fields, so any handler declared with Handles on them is attached when the field is assigned;
' until then each field is Nothing. Every other form and report object is created when this form
' is constructed, so other code reaches one shared instance of each through the main form rather
' than making new ones. The allforms register is a 24 by 24 Object array, indexes 0 to 23 in each
' dimension, giving 576 slots that start as Nothing.
Imports System.Data.SqlClient
Namespace Inventory
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new control to one of these WithEvents fields detaches Handles-bound handlers
    ''' from the old control and attaches them to the new one; reading a control before
    ''' InitializeComponent has assigned it throws NullReferenceException.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnpro As System.Windows.Forms.Button
    Friend WithEvents btnreports As System.Windows.Forms.Button
    Friend WithEvents btnsupp As System.Windows.Forms.Button
    Friend WithEvents btncust As System.Windows.Forms.Button
    Friend WithEvents btnstorag As System.Windows.Forms.Button
    Friend WithEvents btnusername As System.Windows.Forms.Button
    Friend WithEvents btnminimize As System.Windows.Forms.Button
    Friend WithEvents btnmaxmize As System.Windows.Forms.Button
    Friend WithEvents btnclose As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents pnlstorage As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents floreports As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents Timer5 As System.Windows.Forms.Timer
    Friend WithEvents Timer6 As System.Windows.Forms.Timer
    Friend WithEvents floscroll As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents txtscroll As System.Windows.Forms.Label
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents خروجمؤقتToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents اغلاقToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Timer7 As System.Windows.Forms.Timer
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents flomin As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lines As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents flomax As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents floorder As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents moveto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents viewreport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents vmin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents vmax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents vorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstmin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstmax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    ''' <summary>
    ''' Inside this class the name Refresh refers to this Timer rather than the inherited
    ''' Control.Refresh method, so a repaint from here has to be written as MyBase.Refresh().
    ''' </summary>
    Friend WithEvents Refresh As System.Windows.Forms.Timer
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button

    'dragable window
    Private mov As Boolean = False
    ''' <summary>
    ''' mov starts False and x, y start at 0, so no window movement is driven by these fields until
    ''' other code sets mov; the values are per form instance.
    ''' </summary>
    Private x As Integer
    Private y As Integer
    'refrence
    Public frmsupp As New frmsupp
    ''' <summary>
    ''' Instance field initializers run inside Sub New before its body, so each of these forms, and
    ''' the report objects below, is constructed with its own constructor running as soon as frmmain
    ''' is created. An exception in any of them aborts creation of the main window, and a second
    ''' frmmain would get its own separate set.
    ''' </summary>
    Public log As New frmlogin
    Public frmcustom As New frmcustomers
    Public frmpro As New frmpro
    Public frminventory As New frminventory
    Public frmgoods As New frmgoods
    Public frmincoming As New frmincoming
    Public frmout As New frmout
    Public frmunits As New frmunits
    Public frmchild As New frmchild_inventory
    'frmreports
    Public frmgoodrepo As New GoodsRep
    Public frminrepo As New invreport
    Public frmoutrepo As New outsandrep
    'returns
    Public frmreturns As New frmreturns
    Public frmbad As New frmbad
    'reportsrefs
    Public badreport As New badsandrep
    Public rtnreport As New rtnreport
    Public invreport As New invfrep
    Public suppreport As New suppRep
    Public recevreport As New recvRep
    Public Statistics As New Statistics
    'main.returns
    Public returnesreport As New returnsreport
    Public reactive As New recactiv
    Public suppactive As New Supact
    'forms register
    Public allforms(23, 23) As Object
    '_______________________________________________________________
    Private splash As New splash_screen
    ''' <summary>
    ''' Class-level Dim declares Private fields; max starts True, while g, frlog, screenmax, xscrol
    ''' and check start at 0 or False.
    ''' </summary>
    Dim max As Boolean = True
    Dim g As Integer = 0
    Dim frlog As Boolean = False
    Dim screenmax As Boolean = False
    Dim xscrol As Integer
    Dim check As Boolean

    ''' <summary>
    ''' Keep InitializeComponent as the first statement: the field initializers above have already
    ''' run by then, and any code added after it can rely on every control field being assigned.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when the call comes from a finalizer, and then components is not
        ' touched because the objects it holds may already have been finalized; the Nothing check
        ' covers a form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs in both cases, so the window handle and the child controls are
        ' released even when components was skipped.
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
