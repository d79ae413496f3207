''' <summary>
''' Button1 shows a QueryDesigner created with a fixed OLE DB connection string, an XML file path,
''' two True flags and an empty string.
''' </summary>
Public Class Form1

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim designer As New QueryDesigner("Provider=SQLOLEDB.1;Integrated Security=SSPI;Persist Security Info=False;Initial Catalog=SnelstartVoorbeeld;Data Source=devhost.example\DEVELOPMENT", "C:\Users\Alrorex\AppData\Roaming\Reinvent\data.xml", True, True, "")
        designer.Show()
    End Sub
End Class
