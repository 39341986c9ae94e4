Namespace Inventory
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmgoods
    Inherits System.Windows.Forms.Form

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
        Me.btnaddinventory = New System.Windows.Forms.Button
        Me.btneditinventory = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnaddinventory
        '
        Me.btnaddinventory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnaddinventory.Location = New System.Drawing.Point(390, 310)
        Me.btnaddinventory.Name = "btnaddinventory"
        Me.btnaddinventory.Size = New System.Drawing.Size(90, 28)
        Me.btnaddinventory.TabIndex = 0
        Me.btnaddinventory.Text = "اضافة"
        Me.btnaddinventory.UseVisualStyleBackColor = True
        '
        'btneditinventory
        '
        Me.btneditinventory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btneditinventory.Location = New System.Drawing.Point(290, 310)
        Me.btneditinventory.Name = "btneditinventory"
        Me.btneditinventory.Size = New System.Drawing.Size(90, 28)
        Me.btneditinventory.TabIndex = 1
        Me.btneditinventory.Text = "تعديل"
        Me.btneditinventory.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button7.Location = New System.Drawing.Point(190, 310)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(90, 28)
        Me.Button7.TabIndex = 2
        Me.Button7.Text = "حذف"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'frmgoods
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 350)
        Me.Controls.Add(Me.btnaddinventory)
        Me.Controls.Add(Me.btneditinventory)
        Me.Controls.Add(Me.Button7)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmgoods"
        Me.ShowInTaskbar = False
        Me.Text = "نافذة الاصناف"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnaddinventory As System.Windows.Forms.Button
    Friend WithEvents btneditinventory As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
End Class
End Namespace
