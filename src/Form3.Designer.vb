<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmb_storedate = New System.Windows.Forms.ComboBox()
        Me.btn_delete = New System.Windows.Forms.Button()
        Me.btn_abort = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(480, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please select the roster you want to delete and press the delete button. This act" &
    "ion can't be undone!"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Roster download date"
        '
        'cmb_storedate
        '
        Me.cmb_storedate.FormattingEnabled = True
        Me.cmb_storedate.Location = New System.Drawing.Point(134, 26)
        Me.cmb_storedate.Name = "cmb_storedate"
        Me.cmb_storedate.Size = New System.Drawing.Size(245, 21)
        Me.cmb_storedate.TabIndex = 2
        '
        'btn_delete
        '
        Me.btn_delete.Location = New System.Drawing.Point(9, 53)
        Me.btn_delete.Name = "btn_delete"
        Me.btn_delete.Size = New System.Drawing.Size(101, 21)
        Me.btn_delete.TabIndex = 3
        Me.btn_delete.Text = "delete"
        Me.btn_delete.UseVisualStyleBackColor = True
        '
        'btn_abort
        '
        Me.btn_abort.Location = New System.Drawing.Point(385, 53)
        Me.btn_abort.Name = "btn_abort"
        Me.btn_abort.Size = New System.Drawing.Size(101, 21)
        Me.btn_abort.TabIndex = 4
        Me.btn_abort.Text = "abort"
        Me.btn_abort.UseVisualStyleBackColor = True
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 79)
        Me.Controls.Add(Me.btn_abort)
        Me.Controls.Add(Me.btn_delete)
        Me.Controls.Add(Me.cmb_storedate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form3"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "delete roster data"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents cmb_storedate As ComboBox
    Friend WithEvents btn_delete As Button
    Friend WithEvents btn_abort As Button
End Class
