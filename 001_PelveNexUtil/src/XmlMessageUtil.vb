Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Xml.Linq
Imports PelveNex.Model

''' <summary>
''' Messages by id from the language files (Language\*.xml beside the program, root
''' &lt;Language Id="en" Label="English"&gt; with &lt;Message Id="..."&gt;text&lt;/Message&gt; children).
''' </summary>
Public Module XmlMessageUtil
    Private Const LANGUAGE_FOLDER As String = "Language"
    Private _messages As Dictionary(Of String, String)

    ''' <summary>
    ''' The language files keyed by Id, in the order of their file names.
    ''' </summary>
    Public Function GetLanguages() As Dictionary(Of String, LanguageFileModel)
        Dim languages As New Dictionary(Of String, LanguageFileModel)()
        Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, LANGUAGE_FOLDER)
        For Each file As String In Directory.GetFiles(folder, "*.xml").OrderBy(Function(f) f)
            Dim root As XElement = XElement.Load(file)
            Dim model As New LanguageFileModel With {.Id = CStr(root.Attribute("Id")), .Label = CStr(root.Attribute("Label")), .FilePath = file}
            languages.Add(model.Id, model)
        Next
        Return languages
    End Function

    ''' <summary>
    ''' Makes the language with this label current. No match, Nothing among them, falls back to the
    ''' first language file.
    ''' </summary>
    Public Sub SetLanguage(label As String)
        Dim languages = GetLanguages().Values
        Dim current As LanguageFileModel = If(languages.FirstOrDefault(Function(l) l.Label = label), languages.First())
        _messages = XElement.Load(current.FilePath).Elements("Message").ToDictionary(Function(m) CStr(m.Attribute("Id")), Function(m) m.Value)
    End Sub

    ''' <summary>
    ''' The message with this id in the current language, formatted with args; an id that no
    ''' message has comes back as it is. Until SetLanguage runs, the first language file serves.
    ''' </summary>
    <Extension>
    Public Function GetMessageAsAid(id As String, ParamArray args() As Object) As String
        If _messages Is Nothing Then
            SetLanguage(Nothing)
        End If
        Dim message As String = Nothing
        If id Is Nothing OrElse Not _messages.TryGetValue(id, message) Then
            Return id
        End If
        Return String.Format(message, args)
    End Function
End Module
