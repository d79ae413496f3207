Public Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The add-in's own assembly, not the host program's, gives the name and version.
        Dim name As Reflection.AssemblyName = GetType(AboutBox1).Assembly.GetName()
        Me.Text = "About " & name.Name
        Me.LabelProductName.Text = name.Name
        Me.LabelVersion.Text = "Version " & name.Version.ToString
    End Sub

End Class
