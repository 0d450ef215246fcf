' Starts the app by making sure the window holds a Frame, then navigating it to MainPage with the
' launch arguments and activating the window. On suspension it takes a deferral and completes it
' at once.
Imports Windows.ApplicationModel
Imports Windows.ApplicationModel.Activation
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls

Public NotInheritable Class App
    Inherits Application

    Protected Overrides Sub OnLaunched(args As LaunchActivatedEventArgs)
        Dim rootFrame As Frame = DirectCast(Window.Current.Content, Frame)

        If rootFrame Is Nothing Then
            rootFrame = New Frame()
            Window.Current.Content = rootFrame
        End If

        ' Navigate only when the frame is empty, so a launch while the app is already running
        ' keeps the current page.
        If rootFrame.Content Is Nothing Then
            If Not rootFrame.Navigate(GetType(MainPage), args.Arguments) Then
                Throw New Exception("Failed to create initial page")
            End If
        End If

        Window.Current.Activate()
    End Sub

    ''' <summary>
    ''' No state is saved here, so completing the deferral right away lets suspension go ahead.
    ''' </summary>
    Private Sub OnSuspending(sender As Object, e As SuspendingEventArgs) Handles Me.Suspending
        Dim deferral As SuspendingDeferral = e.SuspendingOperation.GetDeferral()
        deferral.Complete()
    End Sub
End Class
