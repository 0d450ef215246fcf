' Lists results for a country and shows them in a browser pane. Choosing a country fetches
' geonames search XML, which TouristInfo.ParseRecords turns into grid items. Picking a grid item
' shows myFrame and navigates it to WebBrowserPage with that item's url, and the back button only
' hides the frame again.
Imports System.Net.Http
Imports System.Xml.Linq
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls

Public NotInheritable Class MainPage
    Inherits Page

    Const ApiKey = "YOUR_API_KEY"
    Dim countryName As String

    Protected Overrides Sub OnNavigatedTo(e As Navigation.NavigationEventArgs)

    End Sub

    Private Sub GridView1_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles GridView1.SelectionChanged
        ' Replacing ItemsSource clears the selection and raises this event with no selected item,
        ' so return before the cast.
        If GridView1.SelectedItem Is Nothing Then Return
        myFrame.Visibility = Windows.UI.Xaml.Visibility.Visible
        Dim selectedTourist As TouristInfo = CType(GridView1.SelectedItem, TouristInfo)
        Dim url As String = selectedTourist.url

        myFrame.Navigate(GetType(WebBrowserPage), url)
    End Sub

    Private Sub backButton_Click(sender As Object, e As RoutedEventArgs) Handles backButton.Click
        ' The frame keeps its page while hidden, and the next grid selection navigates it again.
        myFrame.Visibility = Windows.UI.Xaml.Visibility.Collapsed
    End Sub

    Private Async Sub ComboBox1_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ComboBox1.SelectionChanged
        Dim xmlStr As String
        Dim client As HttpClient = New HttpClient
        ' Expects every combo entry to be a ComboBoxItem whose content is a string; any other
        ' entry makes this cast throw.
        Dim selected = CType(CType(ComboBox1.SelectedItem, ComboBoxItem).Content, String)
        ' A failed fetch or a reply that isn't well-formed XML empties the grid instead of ending the app.
        Try
            xmlStr = Await client.GetStringAsync(New Uri("http://www.geonames.org/search?q=" + selected))

            GridView1.ItemsSource = TouristInfo.ParseRecords(xmlStr)
        Catch ex As Exception When TypeOf ex Is HttpRequestException OrElse TypeOf ex Is TaskCanceledException OrElse
                                   TypeOf ex Is Xml.XmlException
            GridView1.ItemsSource = Nothing
        Finally
            ' Runs on every path, including exceptions that the filter lets through.
            client.Dispose()
        End Try
    End Sub
End Class
