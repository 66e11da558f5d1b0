Imports System.Net
Imports System.Data.SqlClient

Module ModGPS

    ''' <summary>
    ''' With returnType 0 this returns a six-slot array: street, place name, "0", the source
    ''' "Geoname", "0", and slot 5 left unset. Any other returnType returns the raw text of the
    ''' second lookup.
    ''' </summary>
    Function GetPlacebyGeoName(strLat, strLon, returnType)
        Dim strStreet, strBrgy As String
        Dim strPlaceArray(5) As String
        Dim strGeoNameServer As String = "http://api.geonames.org/findNearbyStreetsOSM?lat=" & strLat + "&lng=" + strLon + "&username=YOUR_GEONAMES_USERNAME"
        Dim Response As String = GetPageAsString(New System.Uri(strGeoNameServer))
        strPlaceArray(0) = "0"
        strPlaceArray(1) = "0"
        strPlaceArray(2) = "0"
        strPlaceArray(3) = "Geoname"
        strPlaceArray(4) = "0"


        '<streetSegment lat="..." lng="...">
        '  <name>street name</name>
        '</streetSegment>
        'If the name is 0 then the tag <name>0</name>()
        '<neighborhood>0</neighborhood>

        If InStr(Response, "the hourly limit of") > 0 Then
            ' When the hourly limit is reported, the default array comes back even if returnType
            ' asks for raw text.
            Return (strPlaceArray)
        Else
            ' A reply without a name element, such as an empty result, leaves slot 0 at "0".
            If Response <> "0" And InStr(Response, "<name>") > 0 Then
                ' Only the first name element is read. For "<name>Main St</name>" the start is
                ' 1+6=7 and the length is 14-7=7.
                strStreet = Mid(Response, InStr(Response, "<name>") + 6, InStr(Response, "</name>") - (InStr(Response, "<name>") + 6))
                strPlaceArray(0) = strStreet
            End If

            strGeoNameServer = "http://api.geonames.org/findNearbyPlaceName?lat=" & strLat + "&lng=" + strLon + "&username=YOUR_GEONAMES_USERNAME"
            Response = GetPageAsString(New System.Uri(strGeoNameServer))

            ' A response carrying the timeout message, or no name element, leaves slot 1 at "0".
            If (Response <> "0") And (InStr(Response, "ERROR: canceling statement due to statement timeout") < 1) And (InStr(Response, "<name>") > 0) Then
                strBrgy = Mid(Response, InStr(Response, "<name>") + 6, InStr(Response, "</name>") - (InStr(Response, "<name>") + 6))
                strPlaceArray(1) = strBrgy
                '<?xml version="1.0" encoding="UTF-8" standalone="no"?>
                '<geonames style="full" version="1.3.0">
                '  <geoname>
                '    <name>place name</name>
                '    <lat>...</lat>
                '    <lng>...</lng>
                '    <geonameId>...</geonameId>
                '    <population>0</population>
                '    <countryCode>...</countryCode>
                '    <countryName>...</countryName>
                '    <fcl>A</fcl>
                '    <fcode>ADM4</fcode>
                '  </geoname>
            End If

            If returnType = 0 Then
                Return (strPlaceArray)
            Else
                Return (Response)
            End If
        End If
    End Function

    ''' <summary>
    ''' Any failure returns the string "0" instead of throwing. That covers creating the request, a
    ''' non-success HTTP status and reading the body, and every caller tests for it.
    ''' </summary>
    Function GetPageAsString(ByVal address As System.Uri) As String
        Dim myPageHTML As String
        Dim myHttpWebResponse As HttpWebResponse = Nothing
        Try
            Dim myHttpWebRequest As HttpWebRequest = WebRequest.Create(address)
            myHttpWebResponse = myHttpWebRequest.GetResponse()
            Dim myStreamReader As New System.IO.StreamReader(myHttpWebResponse.GetResponseStream)
            myPageHTML = myStreamReader.ReadToEnd()
            Return myPageHTML
        Catch ex As Exception
            Return "0"
        Finally
            If myHttpWebResponse IsNot Nothing Then
                myHttpWebResponse.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the eight slots that the other geocoders return: street, neighbourhood, city, the
    ''' source "Yahoo", then "0" for the city, barangay and street IDs and the distance.
    ''' </summary>
    Function GetPlacebyYahoo(strLat, strLon, returnType)
        Dim strStreet, strBrgy, strCity As String
        Dim strPlaceArray(7) As String
        'Will return strStreet,strBrgy,strCity,ServiceProvider,AreaServiceCode,GeoCode
        Dim strYahooQuery As String = "http://where.yahooapis.com/geocode?q=" & strLat & ",+" & strLon & "&gflags=R&appid=YOUR_YAHOO_APP_ID"
        Dim Response As String = GetPageAsString(New System.Uri(strYahooQuery))
        strPlaceArray(0) = "0"
        strPlaceArray(1) = "0"
        strPlaceArray(2) = "0"
        strPlaceArray(3) = "Yahoo"
        strPlaceArray(4) = "0"
        strPlaceArray(5) = "0"
        strPlaceArray(6) = "0"
        strPlaceArray(7) = "0"

        If Response <> "0" Then
            ' The offsets 7, 8, 14 and 6 are the lengths of the opening tags being skipped. A reply
            ' without a Found element counts as an error, and a missing part as an empty one.
            If InStr(Response, "<Found>") > 0 AndAlso Mid(Response, InStr(Response, "<Found>") + 7, InStr(Response, "</Found>") - (InStr(Response, "<Found>") + 7)) <> "0" Then
                '<street>street name</street>
                strStreet = If(InStr(Response, "<street>") > 0, Mid(Response, InStr(Response, "<street>") + 8, InStr(Response, "</street>") - (InStr(Response, "<street>") + 8)), "")
                '<neighborhood>neighborhood name</neighborhood>
                strBrgy = If(InStr(Response, "<neighborhood>") > 0, Mid(Response, InStr(Response, "<neighborhood>") + 14, InStr(Response, "</neighborhood>") - (InStr(Response, "<neighborhood>") + 14)), "")
                '<city>city name</city>
                strCity = If(InStr(Response, "<city>") > 0, Mid(Response, InStr(Response, "<city>") + 6, InStr(Response, "</city>") - (InStr(Response, "<city>") + 6)), "")
                strPlaceArray(0) = strStreet
                strPlaceArray(1) = strBrgy
                strPlaceArray(2) = strCity
            Else
                ' A Found count of "0" marks slot 2 and leaves street and neighbourhood at "0".
                strPlaceArray(2) = "Yahoo Error"
            End If
        End If

        If returnType = 0 Then
            Return (strPlaceArray)
        Else
            Return (Response)
        End If
    End Function

    ''' <summary>
    ''' Inserts one place name through the stored procedure chosen by strPlaceType and returns that
    ''' procedure's RETURN value.
    ''' </summary>
    Function CreateCommand_SProc_libPlaces(ByVal strConnectionString As String, ByVal strPlaceName As String, ByVal strPlaceType As String, ByVal _strGeoCodeSource As String)
        Dim outputValue As Int32

        Try

        Catch excp As System.Exception
            MsgBox(excp.Message & vbCr & "CreateCommand_SProc_libPlaces :" & strPlaceName)
        End Try

        Using connection As New SqlConnection(strConnectionString)
            ' Unlike OLE DB, SQL Server uses named parameters.
            Using command As New SqlCommand()
                command.CommandType = System.Data.CommandType.StoredProcedure
                command.Connection = connection
                ' This removes the entity text but keeps its semicolon, so "A &amp; B" becomes "A
                ' ; B".
                strPlaceName = strPlaceName.Replace("&amp", "")
                Select Case strPlaceType.ToUpper
                    Case "STREET"
                        command.CommandText = "sp_Insert_libStreet"
                        ' The parameter name is strPlaceType exactly as passed, and the Select
                        ' ignores case. Any other type leaves CommandText empty, so execution
                        ' fails.
                        command.Parameters.AddWithValue(strPlaceType, strPlaceName)
                        command.Parameters.AddWithValue("GeoCodeSource", _strGeoCodeSource)
                    Case "BARANGAY"
                        command.CommandText = "sp_Insert_libBarangay"
                        command.Parameters.AddWithValue(strPlaceType, strPlaceName)
                        command.Parameters.AddWithValue("GeoCodeSource", _strGeoCodeSource)
                    Case "CITY"
                        command.CommandText = "sp_Insert_libCity"
                        command.Parameters.AddWithValue(strPlaceType, strPlaceName)
                        command.Parameters.AddWithValue("GeoCodeSource", _strGeoCodeSource)
                End Select

                Dim returnValue As SqlParameter = _
                    New SqlParameter("ReturnValue", _
                      SqlDbType.Int)
                returnValue.Direction = ParameterDirection.ReturnValue
                command.Parameters.Add(returnValue)

                ' The connection is opened only here and is closed by the enclosing Using block.
                command.Connection.Open()
                command.ExecuteNonQuery()
                outputValue = Convert.ToInt32(returnValue.Value)
            End Using
        End Using
        Return outputValue
    End Function


End Module
