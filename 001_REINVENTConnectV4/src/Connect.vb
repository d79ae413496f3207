' Reads and writes two settings in an INI file and builds the path of a Data.xml file. Each INI
' access goes through iniConnect.NewIni, which opens Settings.ini in the given folder, or in
' ApplicationData\Reinvent when the folder argument is empty. iniDataPath and iniConnString each
' wrap one fixed section and key.
Imports System.Runtime.InteropServices
Imports REINVENT.ini.V4.IniFile

<ClassInterface(ClassInterfaceType.AutoDual)>
Public Class Helpers
    Public Const ClassId As String = "d46ace80-4d25-4aa2-ad02-76a8d41d81aa"
    Public Const InterfaceId As String = "b1f51b5a-d399-4f3e-915f-a7f198827cf2"
    Public Const EventsId As String = "05d16366-9b0d-4df0-9918-546bbe2dbefb"

    ''' <summary>
    ''' Always uses the default folder. An exception and a missing key both yield an empty string,
    ''' so callers cannot tell them apart.
    ''' </summary>
    Public ReadOnly Property Get_Connectiostring() As String
        Get
            Try
                Dim oIni As iniConnString = New iniConnString
                Return oIni.ReadValue()
            Catch
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Has no declared type, so it returns Object. For example, "C:\App" gives "C:\App\Data.xml".
    ''' </summary>
    Public ReadOnly Property Get_Datapath(Optional ByVal parDataPath As String = "")
        Get
            If parDataPath <> "" Then
                Return parDataPath + "\Data.xml"
            Else
                Return System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Reinvent\Data.xml"
            End If
        End Get
    End Property

End Class

Public Structure iniConnect
    Private oFolder As String

    ''' <summary>
    ''' Builds a new Ini object on each call and keeps no state, so the default-valued iniConnect
    ''' fields below need no setup.
    ''' </summary>
    Public ReadOnly Property NewIni(Optional ByVal parDataPath As String = "") As REINVENT.ini.V4.IniFile.Ini
        Get
            If parDataPath <> "" Then
                Return New REINVENT.ini.V4.IniFile.Ini(parDataPath + "\Settings.ini")
            Else
                Return New REINVENT.ini.V4.IniFile.Ini(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Reinvent\Settings.ini")
            End If
        End Get
    End Property

End Structure

Public Structure iniDataPath
    Private oIni As iniConnect

    Public ReadOnly Property ReadValue(Optional ByVal parDataPath As String = "") As String
        Get
            Return oIni.NewIni(parDataPath).GetString("Environment", "Datapath", "")
        End Get
    End Property
    ''' <summary>
    ''' A value written here is read back only by passing the same folder argument, since that
    ''' argument selects which Settings.ini is written.
    ''' </summary>
    Public Sub WriteValue(ByVal parValue As String, Optional parDataPath As String = "")
        oIni.NewIni(parDataPath).WriteString("Environment", "Datapath", parValue)
    End Sub

End Structure

Public Structure iniConnString
    Private oIni As iniConnect

    Public ReadOnly Property ReadValue(Optional ByVal parDataPath As String = "") As String
        Get
            Return oIni.NewIni(parDataPath).GetString("Database", "Connectionstring", "")
        End Get
    End Property
    Public Sub WriteValue(ByVal parValue As String, Optional parDataPath As String = "")
        oIni.NewIni(parDataPath).WriteString("Database", "Connectionstring", parValue)
    End Sub

End Structure
