Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls

Public NotInheritable Class WebBrowserPage
    Inherits Page

    ''' <summary>
    ''' The url arrives as the navigation parameter without a scheme; an empty one leaves the page blank.
    ''' </summary>
    Protected Overrides Sub OnNavigatedTo(e As Navigation.NavigationEventArgs)
        Dim url As String = CType(e.Parameter, String)
        If Not String.IsNullOrEmpty(url) Then
            webView1.Navigate(New Uri("http://" + url))
        End If
    End Sub
End Class
