Namespace Inventory
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class combocolor
    Inherits System.Windows.Forms.ComboBox

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'combocolor
        '
        Me.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.Size = New System.Drawing.Size(187, 21)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
