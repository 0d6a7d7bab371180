Namespace Global.PelveNex.Model
    ''' <summary>
    ''' One language file of the Language folder: the Id and Label of its root element and its path.
    ''' </summary>
    Public Class LanguageFileModel
        Public Property Id As String
        Public Property Label As String
        Public Property FilePath As String
    End Class
End Namespace
