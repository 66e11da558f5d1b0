' Holds the form's state: server name and count arrays, request counters, GPS text and a
' one-minute timing window, with a constructor that only runs the designer setup.
Imports qlib


Partial Public Class frmTransport
    Public QFunctions As New QClass
    Dim strCurrentPlaces() As String
    Dim intDuplicateCounter As Integer
    Dim logNotMoving As Boolean
    Dim intErrorSection As String = ""
    Dim dteStartSpeedGauge As Date = Now()
    Dim intParsedSpeedCounter As Integer
    ''' <summary>
    ''' Field initializers run in declaration order, so this reads the start time already set above;
    ''' a start of 10:00:00 gives an end of 10:01:00.
    ''' </summary>
    Dim dteEndSpeedGauge As Date = DateAdd(DateInterval.Second, 60, dteStartSpeedGauge)

    'geoFarm
    Dim GeoCodeServerName() As String
    Dim GeoCodeServerBackupName() As String
    Dim GeoCodeServerProportionCountDown() As Integer
    Dim GeoCodeServerProportion() As Integer
    Dim GeoCodeServerTotalCount As Integer
    Dim GeoCodeServerTransactionCounter() As Integer
    Dim GeoCodeServerAllServerName() As String

    Dim intGoogleRequestCounter As Integer
    Dim intGeoCodeFarmCounter As Integer
    Dim intBingCounter As Integer

    Dim dteTimeStarted As Date = Now
    Dim strGPSData As String
    Dim strPreviousGPSData As String


    ''' <summary>
    ''' InitializeComponent must be called here, because declaring Sub New replaces the designer's
    ''' default constructor.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Dim arrDouble_Latitude() As Double
    Dim arrStr_TableName() As String
    Dim arrStr_TableNumber() As String


End Class
