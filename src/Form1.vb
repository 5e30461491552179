' Holds the program's shared state as public and private fields: base web addresses, a parser, a
' data set, grid sort settings, a display filter and a license level. On load it shows a splash
' screen, hides the main form and starts a one-second timer. pbar drives the progress bar.
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.Object
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

Public version As String = "0.0.1.9"
Private webbase_secure As String = "https://redzoneaction.org/football/"
Private webbase_insecure As String = "http://redzoneaction.org/football/"
Public webbase As String = webbase_secure 'default secure
Dim parser As New MIVETIAParser
Public db As New DS
Dim refreshstop As Boolean
Dim grid_storeresize As Boolean
Dim needrostereload As Boolean = False
Dim needrostertrreload As Boolean = False
Dim global_sortmode As dgv_sortmode = dgv_sortmode.asc
Dim global_sortindex As Integer = -1
Dim global_updatedwaschecked As Boolean = False
Public global_decimalseparator As String = "."
Public global_userhash As String = ""
''' <summary>
''' Declared with upper bound 21, so it holds 22 entries, indices 0 to 21.
''' </summary>
Public displayfilter(21) As positionskills
Public license As enum_license = enum_license.full

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

Public Sub New()
    InitializeComponent()
End Sub

Private Sub pbar(value As Integer, show As Boolean)
    If show = True Then
        pb.Visible = True
        ' Out-of-range values are skipped, since a ProgressBar throws when Value falls outside its
        ' Minimum and Maximum.
        If value <= pb.Maximum And value > -1 Then
            pb.Value = value
        End If
    Else
        pb.Visible = False
        ' Hiding resets the range to 100, so the next display starts from the default scale.
        pb.Maximum = 100
    End If
    ' Lets the bar repaint while long work runs on the UI thread.
    Application.DoEvents()

End Sub

Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    SplashScreen1.Show()
    Application.DoEvents()

    Me.Visible = False
    Application.DoEvents()

    ' Load returns right after this, so Timer1's first tick comes about 1000 ms later.
    Timer1.Interval = 1000
    Timer1.Enabled = True
    Timer1.Start()


End Sub


End Class
