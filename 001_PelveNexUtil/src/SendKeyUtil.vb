' Raises a simulated KeyDown for the given key in every current WPF presentation source by passing
' it through the input manager.
Imports System.Windows
Imports System.Windows.Input

Public Class SendKeyUtil

    Public Shared Sub SendKey(push As Key)
        Dim args As KeyEventArgs
        For Each s As PresentationSource In PresentationSource.CurrentSources
            args = New KeyEventArgs(Keyboard.PrimaryDevice, s, 0, push)
            args.RoutedEvent = UIElement.KeyDownEvent
            InputManager.Current.ProcessInput(args)
        Next
    End Sub

End Class
