''' <summary>
''' Shows the running program's version, taken from the entry assembly, when the About window loads.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblVersion.Text = "Версия " & System.Reflection.Assembly.GetEntryAssembly.GetName.Version.ToString()
    End Sub

End Class
