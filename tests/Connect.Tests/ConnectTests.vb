Imports REINVENT.Connect.V4

''' <summary>
''' Each test runs with XDG_CONFIG_HOME, which is ApplicationData under Mono, in a new temporary
''' folder, so the per-user settings are never the real user's.
''' </summary>
Public Class ConnectTests
    ''' <summary>
    ''' Each test gets a new folder with a random name, because xUnit builds a new instance of the
    ''' class for every test, so no test reads settings another one wrote.
    ''' </summary>
    Private ReadOnly m_Home As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_Home)
        ' The per-user Settings.ini is written under this Reinvent folder (the test at 139 expects
        ' it there), so the folder has to exist before any test writes to it.
        IO.Directory.CreateDirectory(IO.Path.Combine(m_Home, "Reinvent"))
    End Sub

    <Fact>
    Public Sub ConnectionStringIsKeptPerUserAndPerFolder()
        Dim folder As String = IO.Path.Combine(m_Home, "Query1")
        IO.Directory.CreateDirectory(folder)
        Dim ini As New iniConnString
        ini.WriteValue("Data Source=a")
        ' With a folder argument the value goes to that folder's own Settings.ini. Without one it
        ' goes to the per-user file, so the two writes here must not overwrite each other.
        ini.WriteValue("Data Source=b", folder)
        Assert.Equal("Data Source=a", ini.ReadValue())
        Assert.Equal("Data Source=b", ini.ReadValue(folder))
        Assert.Contains("Connectionstring=Data Source=b", IO.File.ReadAllText(IO.Path.Combine(folder, "Settings.ini")))
        Assert.True(IO.File.Exists(IO.Path.Combine(m_Home, "Reinvent", "Settings.ini")))
    End Sub

    <Fact>
    Public Sub DataPathIsKeptBesideTheConnectionString()
        Dim folder As String = m_Home
        Dim conn As New iniConnString
        Dim data As New iniDataPath
        Assert.Equal("", data.ReadValue(folder))
        conn.WriteValue("first", folder)
        data.WriteValue("/data/", folder)
        conn.WriteValue("second", folder)
        Assert.Equal("/data/", data.ReadValue(folder))
        Assert.Equal("second", conn.ReadValue(folder))
        ' The file is expected to hold four lines after three writes. If the second connection
        ' string were appended instead of replacing the first, the count would be higher.
        Assert.Equal(4, IO.File.ReadAllLines(IO.Path.Combine(folder, "Settings.ini")).Length)
    End Sub

    <Fact>
    Public Sub HelpersGiveTheStoredConnectionAndTheDataFile()
        Dim helper As New Helpers
        Assert.Equal("", helper.Get_Connectiostring)
        Call New iniConnString().WriteValue("Initial Catalog=x")
        Assert.Equal("Initial Catalog=x", helper.Get_Connectiostring)
        Assert.Equal("/q\Data.xml", helper.Get_Datapath("/q"))
        ' Without an argument the path is built from m_Home, since XDG_CONFIG_HOME is
        ' ApplicationData under Mono. A backslash separator is expected even there.
        Assert.Equal(m_Home & "\Reinvent\Data.xml", helper.Get_Datapath())
    End Sub

    <Fact>
    Public Sub AMissingFileSectionOrKeyGivesTheDefault()
        Dim path As String = IO.Path.Combine(m_Home, "x.ini")
        Dim ini As New REINVENT.ini.V4.IniFile.Ini(path)
        Assert.Equal("d", ini.GetString("S", "K", "d"))
        ' K exists only under [Other], so S/K must still give the default. The lowercase "s"/"j"
        ' lookup expects section and key names to match without regard to case, and the spaces
        ' around "=" to be trimmed.
        IO.File.WriteAllLines(path, {"[Other]", "K=1", "", "[S]", "J = 2"})
        Assert.Equal("d", ini.GetString("S", "K", "d"))
        Assert.Equal("2", ini.GetString("s", "j", "d"))
        ' After K is written into [S], the existing entries in both sections must still read back
        ' unchanged.
        ini.WriteString("S", "K", "3")
        Assert.Equal("1", ini.GetString("Other", "K", "d"))
        Assert.Equal("3", ini.GetString("S", "K", "d"))
        Assert.Equal("2", ini.GetString("S", "J", "d"))
    End Sub
End Class
