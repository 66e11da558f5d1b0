' Reverse-geocodes a latitude and longitude through the public Nominatim service and shows the
' reply as indented XML in a text box. The constructor stores the coordinates, and Load passes
' them to GetPlaceByNominatimBarangay and the reply to xmlRead for reformatting. A fetch error is
' shown in a message box and rethrown, so it leaves the Load handler unhandled.
Imports System.Xml
Imports smsParser.ModGPS

Public Class frmSearchNominatimGeocode

    Private STRLon As String
    Private STRLat As String

    Private Sub frmSearchNominatimGeocode_Load(sender As Object, e As EventArgs) Handles Me.Load

        GetPlaceByNominatimBarangay(STRLat, STRLon)
        ' A failed fetch gives "0", which is not XML, so the box then stays empty.
        Dim strReply As String = GetPlaceByNominatimBarangay(STRLat, STRLon)
        If strReply <> "0" Then txtNominatimGeocode.Text = xmlRead(strReply)

    End Sub
    Public Sub New(ByVal _strLat As String, ByVal _strLon As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        STRLon = _strLon
        ' Load reads these fields, so they must be set before the form is shown.
        STRLat = _strLat
    End Sub

    ''' <summary>
    ''' The parameters have no declared type, so they arrive as Object and are joined into the query
    ''' string as given, without rounding or encoding.
    ''' </summary>
    Public Function GetPlaceByNominatimBarangay(ByVal strLat, ByVal strLon)

        Try

            Dim url As String = "http://nominatim.openstreetmap.org/reverse?format=xml&lat=" + strLat + "&lon=" + strLon + "&zoom=18&addressdetails=1"
            Dim response As String = GetPageAsString(New Uri(url))

            Return response

        Catch ex As Exception
            MsgBox("error in GetPlaceByNominatimBarangay - Lat=" + strLat + " lon=" + strLon + "  - " + ex.Message)
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Copies the reply node by node into an indented writer. Element names, text, processing
    ''' instructions and comments are copied. Attributes, whitespace and the XML declaration are
    ''' dropped, so the writer's indentation replaces the original layout.
    ''' </summary>
    Private Function xmlRead(ByVal _xmlString As String) As String

        Dim stringBuilder As New System.Text.StringBuilder()
        Using reader As XmlReader = Xml.XmlReader.Create(New IO.StringReader(_xmlString))
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            Using writer = XmlWriter.Create(stringBuilder, settings)

                While reader.Read
                    Select Case reader.NodeType

                        Case XmlNodeType.Element
                            writer.WriteStartElement(reader.Name)
                            ' An empty element such as <tag/> has no end node to close it.
                            If reader.IsEmptyElement Then writer.WriteFullEndElement()

                        Case XmlNodeType.Text
                            writer.WriteString(reader.Value)
                            Exit Select

                        Case XmlNodeType.XmlDeclaration
                            Exit Select

                        Case XmlNodeType.ProcessingInstruction
                            writer.WriteProcessingInstruction(reader.Name, reader.Value)
                            Exit Select

                        Case XmlNodeType.Comment
                            writer.WriteComment(reader.Value)
                            Exit Select

                        Case Xml.XmlNodeType.EndElement
                            ' This always writes an explicit closing tag, so an empty element
                            ' comes out as a start and end tag pair.
                            writer.WriteFullEndElement()
                            Exit Select
                    End Select

                End While
            End Using
        End Using

        ' The builder is read only after the writer's Using block has ended and the writer is
        ' disposed, so all output has been flushed into it.
        Return stringBuilder.ToString

    End Function
End Class
