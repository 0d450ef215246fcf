Imports System.Net.Http
Imports System.Xml.Linq
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls

''' <summary>
''' Property names stay lowercase because the item template binds to title, description and url by
''' exactly these names.
''' </summary>
Public Class TouristInfo
    Public Property name As String
    Public Property title As String
    Public Property description As String
    Public Property url As String
End Class

Public NotInheritable Class MainPage
    Inherits Page

    Const ApiKey = "YOUR_API_KEY"
    Dim countryName As String

    Protected Overrides Sub OnNavigatedTo(e As Navigation.NavigationEventArgs)

    End Sub

    ''' <summary>
    ''' myFrame spans rows 1 and 2, so showing it covers the country list and the entries.
    ''' </summary>
    Private Sub GridView1_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles GridView1.SelectionChanged
        myFrame.Visibility = Windows.UI.Xaml.Visibility.Visible
        Dim selectedTourist As TouristInfo = CType(GridView1.SelectedItem, TouristInfo)
        Dim url As String = selectedTourist.url

        ' The entry's url reaches WebBrowserPage as its navigation parameter.
        myFrame.Navigate(GetType(WebBrowserPage), url)
    End Sub

    Private Sub backButton_Click(sender As Object, e As RoutedEventArgs) Handles backButton.Click
        myFrame.Visibility = Windows.UI.Xaml.Visibility.Collapsed
    End Sub

    Private Async Sub ComboBox1_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ComboBox1.SelectionChanged
        Dim xmlStr As String
        Dim client As HttpClient = New HttpClient
        ' Items must be ComboBoxItem with string Content, or this cast fails.
        Dim selected = CType(CType(ComboBox1.SelectedItem, ComboBoxItem).Content, String)
        xmlStr = Await client.GetStringAsync(New Uri("http://www.geonames.org/search?q=" + selected))

        ' The reply must be well-formed XML, or Parse throws.
        Dim xmlDoc As XDocument = XDocument.Parse(xmlStr)
        Dim links = From link In xmlDoc.Descendants()
        Dim RecordsList As New List(Of TouristInfo)
        For Each link In links
            If link.Name.LocalName = "div" And link.HasAttributes Then
                ' Each div whose style contains "padding:3px" yields one entry.
                If link.Attribute(XName.Get("style")) IsNot Nothing AndAlso link.Attribute(XName.Get("style")).Value.Contains("padding:3px") Then
                    Dim element As XElement = link
                    Dim RecordsContent = From a In element.Descendants

                    Debug.WriteLine(element.Value + "end")
                    Dim url As String = String.Empty
                    Dim name As String = String.Empty
                    Dim description As String = String.Empty
                    Dim title As String = String.Empty
                    ' A later match overwrites an earlier one, so the last www text, link and span
                    ' in the div win. Fields that never match stay empty.
                    For Each record In RecordsContent
                        If record.Value.StartsWith("www") Then
                            url = record.Value
                        End If

                        If record.Attribute(XName.Get("href")) IsNot Nothing AndAlso record.Attribute(XName.Get("href")).Value.StartsWith("/country") Then
                            name = record.Value
                        End If

                        If record.Attribute(XName.Get("title")) IsNot Nothing AndAlso record.Attribute(XName.Get("href")).Value.StartsWith("/wikipedia") Then
                            name = record.Value
                        End If

                        If record.Name.LocalName = "span" Then
                            description = record.Value
                        End If

                        ' This runs on every pass, so title ends up equal to the final name.
                        title = name
                    Next
                    Dim oneRecord As TouristInfo = New TouristInfo
                    oneRecord.url = url
                    oneRecord.name = name
                    oneRecord.description = description
                    oneRecord.title = title
                    RecordsList.Add(oneRecord)
                End If
            End If
        Next
    End Sub
End Class
