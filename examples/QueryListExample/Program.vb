''' <summary>
''' Opens the stored-query list on ApplicationData\Reinvent\Data.xml and prints what it hands back
''' after it closes.
''' </summary>
Module Program
    <STAThread>
    Sub Main()
        Dim list As New REINVENT.AddIn.V2.FullVesion.QueryList
        Console.WriteLine("DialogResult=" & list.ShowDialog().ToString)
        Console.WriteLine("Get_Connstring=" & list.Get_Connstring)
        Console.WriteLine("Get_Query=" & list.Get_Query)
    End Sub
End Module
