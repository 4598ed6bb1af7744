' Keeps the application's settings as public fields with built-in defaults and stores them as XML,
' either in AppSettings.xml beside the running module or at a given path. Save overloads serialize
' the instance or a passed object, replacing the target file; load overloads deserialize it,
' falling back to a fresh default object when the file is absent or unreadable. Every save and
' load swallows its errors. clsSQLServerDetails holds the connection parts that clsMethods parses
' and rebuilds.
Imports Microsoft.VisualBasic

Imports System.IO
Imports System.Xml.Serialization
Imports System.Reflection

Namespace Valtatia.NexusMobilityAddon
''' <summary>
''' XmlSerializer builds the object through its parameterless constructor, so any field missing from
''' the XML keeps the default assigned here.
''' </summary>
<Serializable()> _
Public Class clsSettings
    Public DeviceModel As String = "Intermec"

    Public GridRowHeight As Int32 = 16

    Public WarehouseID As String = "11"

    Public DeviceName As String = "Device 1"

    Public AdminPassword As String = "92270088"

    Public SQLConnectionString As String = "Data Source=127.0.0.1,1433; Initial Catalog=ValtatiaNexusMobilityAddon; " & _
                                           "User ID=sa; Password=<password>;"

    Public SoftwareUpdateURL As String = "http://www.valtatia.example/cosu/AdvanceInstaller/ValsaVel/Mobile/Valtatia.NexusMobilityAddon.Setup.CAB"

    Public SoftwareUpdateDate As DateTime = DateTime.Parse("01/01/2000")

    Public ConnectionString As String = "Data Source = \My Documents\Valtatia\ValsaVel\Nexus_WMS.sdf"

    Public DatabaseDirectory As String = "\My Documents\Valtatia\ValsaVel"

    Public DatabaseFile As String = "My Documents\Valtatia\ValsaVel\Nexus_WMS.sdf"

    Public Sub SaveSettings()
        ' Any I/O or serialization error is swallowed, leaving the caller no sign that nothing was
        ' written.
        Try
            Dim objFileinfo As New FileInfo(SettingsFile)

            ' Creating the folder first keeps the stream open below from failing when the target
            ' folder does not exist yet.
            If Not objFileinfo.Directory.Exists() Then
                objFileinfo.Directory.Create()
            End If

            ' FileMode.Create replaces any existing file, so the whole settings object is
            ' rewritten on each save.
            Using objStream As New FileStream(objFileinfo.FullName, FileMode.Create)
                Dim objXML As New XmlSerializer(GetType(clsSettings))
                objXML.Serialize(objStream, Me)
                objStream.Flush()
                objStream.Close()
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Writes the passed object instead of Me; the two overloads below repeat these steps with a
    ''' caller-supplied path.
    ''' </summary>
    Public Shared Sub SaveSettings(ByVal objSettings As clsSettings)
        Try
            Dim objFileinfo As New FileInfo(SettingsFile)

            If Not objFileinfo.Directory.Exists() Then
                objFileinfo.Directory.Create()
            End If

            Using objStream As New FileStream(objFileinfo.FullName, FileMode.Create)
                Dim objXML As New XmlSerializer(GetType(clsSettings))
                objXML.Serialize(objStream, objSettings)
                objStream.Flush()
                objStream.Close()
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same as the parameterless save but to strPath, whose folder is created if missing.
    ''' </summary>
    Public Sub SaveSettings(ByVal strPath As String)
        Try
            Dim objFileinfo As New FileInfo(strPath)

            If Not objFileinfo.Directory.Exists() Then
                objFileinfo.Directory.Create()
            End If

            Using objStream As New FileStream(objFileinfo.FullName, FileMode.Create)
                Dim objXML As New XmlSerializer(GetType(clsSettings))
                objXML.Serialize(objStream, Me)
                objStream.Flush()
                objStream.Close()
            End Using
        Catch
        End Try
    End Sub

    Public Shared Sub SaveSettings(ByVal objSettings As clsSettings, ByVal strPath As String)
        Try
            Dim objFileinfo As New FileInfo(strPath)

            If Not objFileinfo.Directory.Exists() Then
                objFileinfo.Directory.Create()
            End If

            Using objStream As New FileStream(objFileinfo.FullName, FileMode.Create)
                Dim objXML As New XmlSerializer(GetType(clsSettings))
                objXML.Serialize(objStream, objSettings)
                objStream.Flush()
                objStream.Close()
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored settings, or a new object with all field defaults when the file is
    ''' missing, the XML does not match this class, or any other error occurs. The folder is created
    ''' even though this method only reads.
    ''' </summary>
    Public Shared Function LoadSettings() As clsSettings
        Try
            Dim objFileinfo As New FileInfo(SettingsFile)
            If Not objFileinfo.Directory.Exists() Then
                objFileinfo.Directory.Create()
            End If

            If objFileinfo.Exists Then
                Using objStream As New FileStream(objFileinfo.FullName, FileMode.Open)
                    Dim objXML As New XmlSerializer(GetType(clsSettings))
                    ' Assigning to the function name sets the return value; the Using block still
                    ' closes the stream on the way out.
                    LoadSettings = DirectCast(objXML.Deserialize(objStream), clsSettings)
                    objStream.Close()
                End Using

            Else
                LoadSettings = New clsSettings()

            End If
        Catch ex As Exception
            LoadSettings = New clsSettings()
        End Try

    End Function

    ''' <summary>
    ''' Same as the parameterless load but from strPath, and it likewise yields defaults on any
    ''' failure rather than raising.
    ''' </summary>
    Public Shared Function LoadSettings(ByVal strPath As String) As clsSettings

        Try
            Dim objFileinfo As New FileInfo(strPath)
            If Not objFileinfo.Directory.Exists Then
                objFileinfo.Directory.Create()
            End If

            If objFileinfo.Exists Then
                Using objStream As New FileStream(objFileinfo.FullName, FileMode.Open)
                    Dim objXML As New XmlSerializer(GetType(clsSettings))
                    LoadSettings = DirectCast(objXML.Deserialize(objStream), clsSettings)
                    objStream.Close()
                End Using

            Else
                LoadSettings = New clsSettings()

            End If

        Catch
            LoadSettings = New clsSettings()
        End Try

    End Function

    ''' <summary>
    ''' Joins the directory of the assembly's first module with a file name, the same rule
    ''' SettingsFile applies to AppSettings.xml.
    ''' </summary>
    Private Function GetFilePath(ByVal strXmlFileName As String) As String

        Dim strPath As String = ""
        Dim strFullPath As String = ""

        strPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0).FullyQualifiedName)
        strFullPath = strPath & "\" & strXmlFileName

        Return strFullPath

    End Function

    Public Shared ReadOnly Property SettingsFile() As String
        Get
            Dim xmlPath As String = ""
            Dim FileToRead As String = ""

            ' FullyQualifiedName is the file path of the first module, so for "\Program
            ' Files\App\App.exe" this yields "\Program Files\App" and the file "\Program
            ' Files\App\AppSettings.xml".
            xmlPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0).FullyQualifiedName)
            FileToRead = xmlPath & "\AppSettings.xml"

            Return FileToRead
        End Get
    End Property

End Class

''' <summary>
''' Plain holder for the parts of a SQL Server connection string; every part, the port included, is
''' kept as text so it can be placed back into a connection string unchanged.
''' </summary>
Public Class clsSQLServerDetails
    Private m_strSQLServerName As String
    Private m_strSQLDatabaseName As String
    Private m_strSQLPort As String
    Private m_strSQLUsername As String
    Private m_strSQLPassword As String

    Public Property SQLServerName() As String
        Get
            Return m_strSQLServerName
        End Get
        Set(ByVal value As String)
            m_strSQLServerName = value
        End Set
    End Property

    Public Property SQLDatabaseName() As String
        Get
            Return m_strSQLDatabaseName
        End Get
        Set(ByVal value As String)
            m_strSQLDatabaseName = value
        End Set
    End Property

    Public Property SQLPort() As String
        Get
            Return m_strSQLPort
        End Get
        Set(ByVal value As String)
            m_strSQLPort = value
        End Set
    End Property

    Public Property SQLUsername() As String
        Get
            Return m_strSQLUsername
        End Get
        Set(ByVal value As String)
            m_strSQLUsername = value
        End Set
    End Property

    Public Property SQLPassword() As String
        Get
            Return m_strSQLPassword
        End Get
        Set(ByVal value As String)
            m_strSQLPassword = value
        End Set
    End Property

End Class
End Namespace
