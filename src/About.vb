''' <summary>
''' Shows "Version " and the program's VersionNumber in labVersion when the form loads.
''' </summary>
Public Class About

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        labVersion.Text = "Version " & VersionNumber
    End Sub
End Class
