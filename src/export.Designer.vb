<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class export
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.filedialog = New System.Windows.Forms.SaveFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.filename = New System.Windows.Forms.TextBox()
        Me.btn_select = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmb_split = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmb_decimal = New System.Windows.Forms.ComboBox()
        Me.btn_export = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Filename"
        '
        'filename
        '
        Me.filename.Location = New System.Drawing.Point(11, 23)
        Me.filename.Name = "filename"
        Me.filename.Size = New System.Drawing.Size(440, 20)
        Me.filename.TabIndex = 1
        '
        'btn_select
        '
        Me.btn_select.Location = New System.Drawing.Point(457, 23)
        Me.btn_select.Name = "btn_select"
        Me.btn_select.Size = New System.Drawing.Size(76, 20)
        Me.btn_select.TabIndex = 2
        Me.btn_select.Text = "select"
        Me.btn_select.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Split values by"
        '
        'cmb_split
        '
        Me.cmb_split.FormattingEnabled = True
        Me.cmb_split.Location = New System.Drawing.Point(112, 56)
        Me.cmb_split.Name = "cmb_split"
        Me.cmb_split.Size = New System.Drawing.Size(42, 21)
        Me.cmb_split.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Decimal"
        '
        'cmb_decimal
        '
        Me.cmb_decimal.FormattingEnabled = True
        Me.cmb_decimal.Location = New System.Drawing.Point(112, 91)
        Me.cmb_decimal.Name = "cmb_decimal"
        Me.cmb_decimal.Size = New System.Drawing.Size(42, 21)
        Me.cmb_decimal.TabIndex = 6
        '
        'btn_export
        '
        Me.btn_export.Location = New System.Drawing.Point(11, 131)
        Me.btn_export.Name = "btn_export"
        Me.btn_export.Size = New System.Drawing.Size(245, 37)
        Me.btn_export.TabIndex = 7
        Me.btn_export.Text = "start export"
        Me.btn_export.UseVisualStyleBackColor = True
        '
        'btn_cancel
        '
        Me.btn_cancel.Location = New System.Drawing.Point(288, 131)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(245, 37)
        Me.btn_cancel.TabIndex = 8
        Me.btn_cancel.Text = "close"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog"
        '
        'export
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(550, 181)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.btn_export)
        Me.Controls.Add(Me.cmb_decimal)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmb_split)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btn_select)
        Me.Controls.Add(Me.filename)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "export"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "export actual roster"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents filedialog As SaveFileDialog
    Friend WithEvents Label1 As Label
    Friend WithEvents filename As TextBox
    Friend WithEvents btn_select As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents cmb_split As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cmb_decimal As ComboBox
    Friend WithEvents btn_export As Button
    Friend WithEvents btn_cancel As Button
    Friend WithEvents OpenFileDialog As OpenFileDialog
End Class
