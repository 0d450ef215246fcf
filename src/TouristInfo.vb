''' <summary>
''' Parses an XML or XHTML string into one record per div whose style contains "padding:3px",
''' scanning each div's descendants in document order so the last match sets each field. Text
''' starting with "www" becomes the url. A link whose href starts with "/country", or "/wikipedia"
''' when it also has a title, gives the name. A span's text gives the description. Malformed input
''' makes XDocument.Parse throw.
''' </summary>
Public Class TouristInfo
    Public Property name As String
    Public Property title As String
    Public Property description As String
    Public Property url As String

    Public Shared Function ParseRecords(xmlStr As String) As List(Of TouristInfo)
        Dim xmlDoc As XDocument = XDocument.Parse(xmlStr)
        Dim links = From link In xmlDoc.Descendants()
        Dim RecordsList As New List(Of TouristInfo)
        For Each link In links
            ' LocalName ignores any namespace, so namespaced XHTML divs match too.
            If link.Name.LocalName = "div" And link.HasAttributes Then
                If link.Attribute(XName.Get("style")) IsNot Nothing AndAlso link.Attribute(XName.Get("style")).Value.Contains("padding:3px") Then
                    Dim RecordsContent = From a In link.Descendants

                    Debug.WriteLine(link.Value + "end")
                    Dim url As String = String.Empty
                    Dim name As String = String.Empty
                    Dim description As String = String.Empty
                    Dim title As String = String.Empty
                    For Each record In RecordsContent
                        ' Value joins all descendant text, so an ancestor element can also match,
                        ' and the later element overwrites it.
                        If record.Value.StartsWith("www") Then
                            url = record.Value
                        End If

                        If record.Attribute(XName.Get("href")) IsNot Nothing AndAlso record.Attribute(XName.Get("href")).Value.StartsWith("/country") Then
                            name = record.Value
                        End If

                        If record.Attribute(XName.Get("title")) IsNot Nothing AndAlso record.Attribute(XName.Get("href")) IsNot Nothing AndAlso record.Attribute(XName.Get("href")).Value.StartsWith("/wikipedia") Then
                            name = record.Value
                        End If

                        If record.Name.LocalName = "span" Then
                            description = record.Value
                        End If

                        ' Runs on every pass, so title ends equal to the final name.
                        title = name
                    Next
                    Dim oneRecord As TouristInfo = New TouristInfo
                    oneRecord.url = url
                    oneRecord.name = name
                    oneRecord.description = description
                    oneRecord.title = title
                    ' A div with no matches still adds a record with empty fields.
                    RecordsList.Add(oneRecord)
                End If
            End If
        Next
        Return RecordsList
    End Function
End Class
