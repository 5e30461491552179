Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents btn_font_canpopup As Button
    Friend WithEvents Label36 As Label
    Friend WithEvents lbl_bg_canpopup As Label
    Friend WithEvents btn_bg_canpopup As Button
    Friend WithEvents Label43 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents cmb_comparedate As ComboBox
    Friend WithEvents Label38 As Label
    Friend WithEvents cmb_comparedate_tr As ComboBox
    Friend WithEvents TabPage8 As TabPage
    Friend WithEvents chk_coloronpopup As CheckBox
    Friend WithEvents chk_nodecimals As CheckBox
    Friend WithEvents chk_intelligentdisplay As CheckBox
    Friend WithEvents TrainingMonitorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents grp_averages As GroupBox
    Friend WithEvents Label27 As Label
    Friend WithEvents grid_average_ya As DataGridView
    Friend WithEvents Label22 As Label
    Friend WithEvents grid_average As DataGridView
    Friend WithEvents grp_stadium As GroupBox
    Friend WithEvents g_stadium As DataGridView
    Friend WithEvents chk_avg_specialteam As CheckBox
    Friend WithEvents chk_avg_defense As CheckBox
    Friend WithEvents chk_avg_offense As CheckBox
    Friend WithEvents chk_average_includeretiring As CheckBox
    Friend WithEvents forceinsecure As CheckBox
    Friend WithEvents LabelInterfaceaddress As Label

    Private Enum dgv_sortmode As Integer
        asc = 1
        desc = 2
    End Enum

    Public Enum enum_license As Integer
        full = 3
    End Enum
End Class
