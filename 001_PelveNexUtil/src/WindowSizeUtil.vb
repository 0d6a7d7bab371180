Imports System.Windows

Public Class WindowSizeUtil
    Private _settingName As String
    Private WithEvents _window As Window

    ''' <summary>
    ''' name must be a My.Settings property of type Size. The size is restored on Loaded and
    ''' saved on every resize after that.
    ''' </summary>
    Public Sub New(window As Window, name As String)
        _window = window
        _settingName = name
    End Sub

    Private Sub _window_Loaded(sender As Object, e As RoutedEventArgs) Handles _window.Loaded
        Dim w = CType(My.Settings(_settingName), Size)
        With _window
            .Height = w.Height
            .Width = w.Width
        End With
    End Sub

    Private Sub _window_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles _window.SizeChanged
        ' Only normal-state sizes are stored, so maximizing or minimizing does not overwrite
        ' the restored size; nor does the first layout, which runs before Loaded restores it.
        If _window.IsLoaded AndAlso _window.WindowState = WindowState.Normal Then
            With _window
                Dim size As New Size(.Width, .Height)
                My.Settings(_settingName) = size
                My.Settings.Save()
            End With
        End If
    End Sub
End Class
