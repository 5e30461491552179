''' <summary>
''' On load, shows the application title, falling back to the assembly name when the title is empty,
''' processes pending window messages, opens Form1, then copies Form1.version into the Version
''' label.
''' </summary>
Public NotInheritable Class SplashScreen1

    Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Legt alles Text fest, das als Systeminformationen des Produkts verwendet wird
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        System.Windows.Forms.Application.DoEvents()
        Form1.Show()
        Me.Version.Text = Form1.version
    End Sub

    Private Sub MainLayoutPanel_Paint(sender As Object, e As PaintEventArgs) Handles MainLayoutPanel.Paint

    End Sub

End Class
