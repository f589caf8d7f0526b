Imports System.IO
Imports System.Reflection
Imports System.Drawing
Imports System.Globalization
Imports System.Drawing.Imaging
''' <summary>
''' A module keeps one copy of each value for the whole process, so settings and positions changed
''' on one form are seen by all. Speeds convert by multiplying knots, for example 10 knots give
''' 18.52 Km/h.
''' </summary>
Module Config

    '---MY STRUCTURE AND COLLECTIONS---
    Public MyPosition As MyCoords = New MyCoords("My position")
    ''' <summary>
    ''' Starts empty, so code reading recent places must allow for no entries.
    ''' </summary>
    Public CollRecents As List(Of MyCoords) = New List(Of MyCoords)

    '---THE SYSTEM DIR OF THIS PROGRAM---
    Public DirProgram As String = Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath)

    '---CULTURE INFO NMEA---
    Public NmeaCultureInfo As New CultureInfo("en-US")

    '---THE VERSION OF PROGRAM---
    Public VersionProgram As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString

    '---THE PORT NAME TO GPS---
    Public PortName As String = "COM4"

    '---THE DESTINATION COORDS---
    Public Destination As MyCoords

    '---IF GPS IS CONNECTED---
    Public GPSConnected As Boolean

    '---UNIT OF DISTANCE---
    Public Unit As String = "Km"

    '---SPEED UNIT---
    Public SpeedUnit As String = "Kmh"

    '---TIME FOR REFRESH---
    Public TimeRefresh As Integer = 100

    '---KNOT <-> MPH RATIO---
    Public MPHPerKnot As Double = 1.150779

    '---KNOT <-> KMH RATIO---
    Public KMHPerKnot As Double = 1.852

    '---ALL BRUSH TO DRAWING---
    ''' <summary>
    ''' These brushes are built once and shared by every form, so a form that disposes one breaks
    ''' later drawing everywhere else.
    ''' </summary>
    Public brsBlack As New SolidBrush(Color.Black)
    Public brsWhite As New SolidBrush(Color.White)
    Public brsBlue As New SolidBrush(Color.Blue)
    Public brsRed As New SolidBrush(Color.Red)
    Public brsOrange As New SolidBrush(Color.Orange)
    Public brsGray As New SolidBrush(Color.Gray)
    Public brsDarkGray As New SolidBrush(Color.DarkGray)
    Public penBlack As New Pen(Color.Black, 1)

    '---ALL FONT TO DRAWING---
    ''' <summary>
    ''' Fonts are shared the same way as the brushes and must stay undisposed while any form draws.
    ''' </summary>
    Public fntLittle As New Font("Arial", 14, FontStyle.Regular)
    Public fntBig As New Font("Arial", 20, FontStyle.Regular)
    Public fntLittleBold As New Font("Arial", 14, FontStyle.Bold)
    Public fntBigBold As New Font("Arial", 20, FontStyle.Bold)

    '---BOOL VARIABLE FOR DATA ACQUISITION---
    Public DataAcquired As Boolean = False

    '---STRING FORMAT TO DRAWING---
    Public strFrmCenter As New StringFormat

    '---FACTOR SCAL RESOLUTION TO MY APPLICATIVE---
    Public DimScale As Single

    '---FOR TRANSPARENT IMAGE DRAWING---
    Public ia As New ImageAttributes()

    '---PAYPAL LINK---
    Public Const PayPalLink As String = "https://www.paypal.com/cgi-bin/webscr?cmd=_donations&business=donate%40gpstools%2eexample&item_name=WhereIs&no_shipping=1&tax=0&currency_code=EUR&lc=IT&bn=PP%2dDonationsBF&charset=UTF%2d8"

    '---MY WEBSITE---
    Public Const MyWebsite As String = "http://www.gpstools.example"


End Module
