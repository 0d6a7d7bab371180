Imports System.Windows

Public Class DialogUtil

    Public Enum MessageKind
        [Error]
        Warning
        Information
        Question
        Confirm
    End Enum

    ''' <summary>
    ''' Shows a message box with the kind's icon, asking Yes/No when yesNo is set and OK otherwise.
    ''' True for OK or Yes.
    ''' </summary>
    Public Shared Function ShowMessage(kind As MessageKind, message As String, yesNo As Boolean) As Boolean
        Dim images = {MessageBoxImage.Error, MessageBoxImage.Warning, MessageBoxImage.Information, MessageBoxImage.Question, MessageBoxImage.Information}
        Dim result = MessageBox.Show(message, Process.GetCurrentProcess().ProcessName, If(yesNo, MessageBoxButton.YesNo, MessageBoxButton.OK), images(kind))
        Return result = MessageBoxResult.OK OrElse result = MessageBoxResult.Yes
    End Function
End Class
