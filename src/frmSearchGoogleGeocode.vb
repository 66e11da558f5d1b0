' Shows the reverse-geocoding reply for one coordinate pair that is handed in when the form is
' built. On load, GetPlaceByGoogle builds the geocode XML request from the stored latitude and
' longitude, fetches it with GetPageAsString and returns the raw reply text. xmlRead then copies
' that XML, indented, into the text box. Along the way GetPlaceByGoogle slices street, city,
' sublocality and formatted-address strings out of the reply by searching for tags, while the
' value it hands back is the fetched text itself.
Imports qFunctions
Imports qGPS
Imports qData
Imports System.Xml 'xmlRead
Imports System.IO 'StringReader
Imports System.Text 'StringBuilder
Public Class frmSearchGoogleGeocode
    ''' <summary>
    ''' Kept as the strings given; the constructor takes latitude first even though this declaration
    ''' lists longitude first.
    ''' </summary>
    Dim STRLon, STRLat As String
    Sub New(ByVal _strLat As String, ByVal _strLon As String)
        InitializeComponent()
        STRLon = _strLon
        STRLat = _strLat
    End Sub

    Private Sub frmSearchGoogleGeocode_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Fills the box once on load with the service reply, re-indented. The quota message gives
        ' Nothing and a failed fetch "0"; neither is XML, so the box then stays empty.
        Dim strReply As String = GetPlaceByGoogle(STRLat, STRLon)
        If strReply <> "" And strReply <> "0" Then txtGoogleGeocode.Text = xmlRead(strReply)

    End Sub


    ''' <summary>
    ''' Untyped parameters and result make these Object. The result is Nothing after the quota
    ''' message, "0" when the fetch gives "0", and otherwise the reply text.
    ''' </summary>
    Function GetPlaceByGoogle(ByVal strLat, ByVal strLon)

        Dim swVar, strCity, strCityCheck, strResult As String

        Dim arrayGoogleAddress() As String = Nothing
        ' The unfilled array is Nothing, so the quota branch returns Nothing.
        GetPlaceByGoogle = arrayGoogleAddress

        Try
            ' Latitude precedes longitude in latlng, e.g. "14.6,121.0".
            Dim strGoogle As String = "http://maps.googleapis.com/maps/api/geocode/xml?latlng=" + strLat + "," + strLon + "&sensor=false"
            strResult = GetPageAsString(New Uri(strGoogle))
            If strResult.Contains("You have exceeded your daily request quota for this API.") Then
                MsgBox("Daily Limit Exceeded")
                Exit Function
            ElseIf strResult = "0" Then
                GetPlaceByGoogle = strResult
                Exit Function
            End If
            ' ReDim with bound 7 gives slots 0 to 7; slots 0 to 6 are filled below, and slot 7
            ' stays Nothing.
            ReDim arrayGoogleAddress(7)


            arrayGoogleAddress(0) = "0"
            arrayGoogleAddress(1) = "0"
            arrayGoogleAddress(2) = "0"
            arrayGoogleAddress(3) = "Google"
            arrayGoogleAddress(4) = "0"
            arrayGoogleAddress(5) = "0"
            arrayGoogleAddress(6) = "0"
            Dim strGoogleMid As String

            ' InStr gives 0 when the status tag is absent, and that 0 matches "0" after
            ' conversion, so parsing runs only for replies that are not ZERO_RESULTS.
            If InStr(strResult, "<status>ZERO_RESULTS</status>") = "0" Then

                ' Keeps the text up to the first locality type tag. Without that tag, InStr gives
                ' 0, Mid returns an empty string, and every search below finds nothing.
                strGoogleMid = Mid(strResult, 1, InStr(strResult, "<type>locality</type>"))

                If InStrRev(strGoogleMid, ">route<") > 0 Then
                    swVar = Mid(strGoogleMid, 1, InStrRev(strGoogleMid, ">route<") + 8)
                    ' Adding 11 skips the 11 characters of "<long_name>", so this takes the name
                    ' of the last route component before the locality.
                    swVar = Mid(swVar, InStrRev(swVar, "<long_name>") + 11)
                    swVar = Mid(swVar, 1, InStr(swVar, "</long") - 1)
                Else
                    swVar = ""
                End If


                ' Same slicing as for the route, applied to the last political component.
                If InStrRev(strGoogleMid, ">political<") > 0 Then
                    strCity = Mid(strGoogleMid, 1, InStrRev(strGoogleMid, ">political<") + 9)
                    strCity = Mid(strCity, InStrRev(strCity, "<long_name>") + 11)
                    strCity = Mid(strCity, 1, InStr(strCity, "</long") - 1)
                Else
                    strCity = ""
                End If

                ' A sublocality found before the locality has its long name appended, giving
                ' "City, Sub".
                If InStr(Mid(strGoogleMid, 1, InStr(strGoogleMid, "<type>locality</type>")), ">sublocality<") > 0 Then
                    strCityCheck = Mid(strGoogleMid, 1, InStr(strGoogleMid, ">sublocality<") + 9)
                    strCityCheck = Mid(strCityCheck, InStrRev(strCityCheck, "<long_name>") + 11)
                    strCityCheck = Mid(strCityCheck, 1, InStr(strCityCheck, "</long") - 1)
                    strCity &= ", " & strCityCheck
                End If
                ' An error reply has no formatted address and leaves the text empty.
                Dim strFormatted As String = ""
                If InStr(strResult, "formatted_address") > 0 Then strFormatted = Mid(strResult, InStr(strResult, "formatted_address"))
                strFormatted = Mid(strFormatted, 1, InStr(strFormatted, ">locality<") + 9)
                strFormatted = Mid(strFormatted, InStrRev(strFormatted, "<long_name>") + 11)
                ' Skipping empty text keeps Mid from receiving the length InStr - 1 = -1.
                If strFormatted.Length > 0 Then
                    strFormatted = Mid(strFormatted, 1, InStr(strFormatted, "</long") - 1)
                End If
                ' For these listed names, the city moves into the formatted field and the city
                ' field is cleared.
                If strCity = "Quezon City" Or strCity = "Makati" Or strCity = "Manila" Or strCity = "Pasig" Or strCity = "Malabon City" Or strCity = "Navotas City" Or strCity = "Caloocan City" Then
                    strFormatted = strCity
                    strCity = ""
                End If
            Else
                arrayGoogleAddress(2) = "Google Error"
            End If
        Catch ex As Exception
            ' The coordinates and the message are shown, then the exception is rethrown to Load.
            MsgBox("error in getplacebygoogle - Lat=" + strLat + " lon=" + strLon + "  - " + ex.Message)
            Throw ex
        End Try

NoStringResult:
        GetPlaceByGoogle = strResult
    End Function


    ''' <summary>
    ''' Only element names, text, processing instructions and comments are copied, and attributes
    ''' are not; indentation comes from the writer settings. Text that is not XML raises an
    ''' XmlException from Read.
    ''' </summary>
    Private Function xmlRead(ByVal _xmlString As String) As String

        Dim result As New System.Text.StringBuilder()

        'prepare the xmlReader
        Using reader As XmlReader = XmlReader.Create(New StringReader(_xmlString))
            Dim settings As New XmlWriterSettings()
            settings.Indent = True

            'prepare the xmlWriter
            Using writer As XmlWriter = XmlWriter.Create(result, settings)
                'read and write
                While reader.Read()
                    Select Case reader.NodeType
                        Case XmlNodeType.Element
                            writer.WriteStartElement(reader.Name)
                            ' An empty element such as <tag/> has no end node to close it.
                            If reader.IsEmptyElement Then writer.WriteFullEndElement()
                        Case XmlNodeType.Text
                            writer.WriteString(reader.Value)
                        ' This case has no body, so the declaration node is not copied.
                        Case XmlNodeType.XmlDeclaration
                        Case XmlNodeType.ProcessingInstruction
                            writer.WriteProcessingInstruction(reader.Name, reader.Value)
                        Case XmlNodeType.Comment
                            writer.WriteComment(reader.Value)
                        Case XmlNodeType.EndElement
                            writer.WriteFullEndElement()
                    End Select
                End While
            End Using
        End Using

        ' The writer's Using block has closed by now, so its output is flushed into the builder.
        Return result.ToString

    End Function

End Class
