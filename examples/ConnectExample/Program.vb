Imports REINVENT.Connect.V4

''' <summary>
''' Writes the connection string and the data path into folder\Settings.ini, reads both back and
''' prints what it read. Usage: ConnectExample.exe folder [connectionstring] [datapath]
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Dim folder As String = args(0)
        Dim conn As New iniConnString
        Dim data As New iniDataPath
        conn.WriteValue(If(args.Length > 1, args(1), "Initial Catalog=SnelstartVoorbeeld;Data Source=localhost"), folder)
        data.WriteValue(If(args.Length > 2, args(2), folder & "/"), folder)
        Console.WriteLine("Connectionstring=" & conn.ReadValue(folder))
        Console.WriteLine("Datapath=" & data.ReadValue(folder))
    End Sub
End Module
