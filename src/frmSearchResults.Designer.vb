<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearchResults
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.chkUpdateDate = New System.Windows.Forms.CheckBox()
        Me.chkResetSent = New System.Windows.Forms.CheckBox()
        Me.dateUpdateDate = New System.Windows.Forms.DateTimePicker()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(240, 182)
        Me.TreeView1.TabIndex = 1
        '
        'chkUpdateDate
        '
        Me.chkUpdateDate.Location = New System.Drawing.Point(4, 189)
        Me.chkUpdateDate.Name = "chkUpdateDate"
        Me.chkUpdateDate.Size = New System.Drawing.Size(108, 20)
        Me.chkUpdateDate.TabIndex = 2
        Me.chkUpdateDate.Text = "Update Date"
        '
        'chkResetSent
        '
        Me.chkResetSent.Location = New System.Drawing.Point(4, 216)
        Me.chkResetSent.Name = "chkResetSent"
        Me.chkResetSent.Size = New System.Drawing.Size(129, 20)
        Me.chkResetSent.TabIndex = 3
        Me.chkResetSent.Text = "Reset 'Sent' Flag"
        '
        'dateUpdateDate
        '
        Me.dateUpdateDate.Enabled = False
        Me.dateUpdateDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dateUpdateDate.Location = New System.Drawing.Point(127, 189)
        Me.dateUpdateDate.Name = "dateUpdateDate"
        Me.dateUpdateDate.Size = New System.Drawing.Size(110, 24)
        Me.dateUpdateDate.TabIndex = 4
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Location = New System.Drawing.Point(129, 219)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(110, 46)
        Me.cmdUpdate.TabIndex = 5
        Me.cmdUpdate.Text = "Update Selected"
        '
        'frmSearchResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.dateUpdateDate)
        Me.Controls.Add(Me.chkUpdateDate)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.chkResetSent)
        Me.Name = "frmSearchResults"
        Me.Text = "Search Results"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents chkUpdateDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkResetSent As System.Windows.Forms.CheckBox
    Friend WithEvents dateUpdateDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
End Class
