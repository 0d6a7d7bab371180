' Keeps one settings object of type T1 per process, loaded from XML on the first GetInstance and
' written back by SaveSetting. Shared fields exist separately for each T1, so each settings type
' gets its own instance, but every T1 uses the same file,
' %LocalAppData%\<company>\<product>\Setting\data.xml.
Imports System.IO

Public Class SettingUtil(Of T1)
    Private Const SETTING_FOLDER As String = "Setting"
    Private Const SETTING_FILE As String = "data.xml"
    Private Shared _data As T1
    Private Shared _dataPath As String
    Private Shared _setting As SettingUtil(Of T1)

    Public ReadOnly Property Setting As T1
        Get
            Return _data
        End Get
    End Property

    ''' <summary>
    ''' The first call creates the folder if needed and either deserializes the existing file or
    ''' makes a new T1, which needs a public parameterless constructor; later calls return the same
    ''' object.
    ''' </summary>
    Public Shared Function GetInstance() As SettingUtil(Of T1)
        If _setting Is Nothing Then
            _setting = New SettingUtil(Of T1)()
            Dim folder As String = GetSettingFolder()
            If Not Directory.Exists(folder) Then
                Directory.CreateDirectory(folder)
            End If
            _dataPath = Path.Combine(folder, SETTING_FILE)
            If File.Exists(_dataPath) Then
                _data = ReadSetting(_dataPath)
            Else
                _data = Activator.CreateInstance(Of T1)()
            End If
        End If
        Return _setting
    End Function

    ''' <summary>
    ''' Writes the object returned by Setting, including any changes made to it, over the whole
    ''' file; _dataPath must have been set by GetInstance.
    ''' </summary>
    Public Sub SaveSetting()
        WriteSetting(_dataPath, _data)
    End Sub

    Private Shared Function GetSettingFolder() As String
        Dim localApp As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        Return Path.Combine(localApp, My.Application.Info.CompanyName, My.Application.Info.ProductName, SETTING_FOLDER)
    End Function

    Private Shared Function ReadSetting(xmlPath As String) As T1
        Dim value As T1
        ' Reads UTF-8 without a byte order mark, matching WriteSetting.
        Using sr As New StreamReader(xmlPath, New System.Text.UTF8Encoding(False))
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(T1))
            value = CType(xs.Deserialize(sr), T1)
        End Using
        Return value
    End Function

    Private Shared Sub WriteSetting(xmlPath As String, value As T1)
        'XMLファイルに書き込む
        Using sw As New StreamWriter(xmlPath, False, New System.Text.UTF8Encoding(False))
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(T1))
            'シリアル化し、XMLファイルに保存する
            xs.Serialize(sw, value)
        End Using
    End Sub

End Class
