''' <summary>
''' Shows a street, barangay and city for editing: the constructor stores their IDs, and on load the
''' form displays each ID and looks up each name through GetPlaceName. GetPlaceName picks a SELECT
''' on the matching library table by place type and runs it through qFunctions.GetScalar on
''' ConnectionStringMSQL.
''' </summary>
Public Class frmEditPlace
    Private intStreetID As Integer
    Private intBarangayID As Integer
    Private intCityID As Integer

    Private Sub frmEditPlace_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.txtBarangayID.Text = intBarangayID
        Me.txtStreetID.Text = intStreetID
        Me.txtCityID.Text = intCityID

        Me.txtStreet.Text = GetPlaceName("STREET", Me.intStreetID)
        Me.txtBarangay.Text = GetPlaceName("BARANGAY", Me.intBarangayID)
        Me.txtCity.Text = GetPlaceName("CITY", Me.intCityID)
    End Sub

    Public Sub New(_intStreetID As Integer, _intBarangayID As Integer, _intCityID As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        intStreetID = _intStreetID
        intBarangayID = _intBarangayID
        intCityID = _intCityID
    End Sub

    Private Function GetPlaceName(_strPlaceType As String, _intID As Integer)
        Dim strPlaceName As String = ""
        ' The empty string is the default result, and it stays the result when the place type
        ' matches no case below.
        GetPlaceName = strPlaceName

        Dim strSQL As String = ""

        ' Upper-casing makes the match case-insensitive, so "city" selects the libCITY query.
        Select Case _strPlaceType.ToUpper()
            Case "STREET"
                strSQL = " SELECT Street FROM libStreet WHERE id = " & _intID.ToString
            Case "BARANGAY"
                strSQL = " SELECT BARANGAY FROM libBARANGAY WHERE id = " & _intID.ToString
            Case "CITY"
                strSQL = " SELECT CITY FROM libCITY WHERE id = " & _intID.ToString
        End Select

        strPlaceName = qFunctions.GetScalar(strSQL, ConnectionStringMSQL)
        If strSQL.Length = 0 Then
            'Error
        Else
            GetPlaceName = strPlaceName
        End If
    End Function
End Class
