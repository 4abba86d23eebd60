Imports System.Drawing.Drawing2D

Partial Public Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run after MyBase.New and before InitializeComponent, so the dates, fonts,
    ''' status panels and collections below already exist when the designer code runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer




    Private m_bPosting As Boolean = False


    Private m_MapCoords As New PolyMap.MapCoordinates

    ''' <summary>
    ''' Set by SetCurrentAltitude and passed to Map_Zoom as a string.
    ''' </summary>
    Private m_nAltitude As Integer = -1


    Friend m_OrthoCoords As New PolyMap.MapCoordinates


    Friend m_VginOrtho As Boolean = False

    Friend m_FormMode As QuickMapMode = QuickMapMode.Move
    Private m_FormModeGridletsAsk As Boolean = True
    ''' <summary>
    ''' Starts as GS_Add while the current mode starts as Move, so the two differ from the first
    ''' use.
    ''' </summary>
    Private m_FormModeLast As QuickMapMode = QuickMapMode.GS_Add

    Private m_bShiftMode As Boolean = False


    Private m_DATES As New CDateData


    Private m_FontGrids As New Font("Arial", 8, FontStyle.Bold)

    Private m_Flags As New ArrayList
    Private m_FontFlags As New Font("Arial", 10, FontStyle.Bold)


    ''' <summary>
    ''' Now is read once during construction, so these dates stay at that moment unless reassigned.
    ''' </summary>
    Private m_dtReferenceDate As Date = Now
    Private m_bUseNowForReferenceDate As Boolean = True
    ''' <summary>
    ''' The date shown on the map. Load sets it to tomorrow, one day past GetToday(False); if today is
    ''' day N, the view starts at day N+1.
    ''' </summary>
    Private m_dtDateView As Date = Now

    Private m_bFormLoadFinished As Boolean = False
    Private m_bMinimized As Boolean = False
    Private m_LastWindowState As FormWindowState = FormWindowState.Maximized
    Private m_ZoomLast As New Stack

    Dim m_bSearchTabOpen As Boolean = False
    Dim m_Abbr As New Abbr
    Dim m_StreetSearchParam As New StreetSearchParam
    ''' <summary>
    ''' Visual Basic Collection indexes start at 1, not 0, here and in the collections below.
    ''' </summary>
    Private m_Highlighted As New Collection
    Private m_StreetsList As New Collection
    Private m_Blocks As New Collection
    Private m_Intersection_Points As New Collection
    Private m_AllOfStreet As New Collection
    Private m_AllOfCross As New Collection
    Private m_ptJumpToLatLong As New PolyMap.MapPoint
    Private m_ptJumpToGrid As New PolyMap.MapPoint


    Private m_StatusBarPanel_Info As New StatusBarPanel
    Private m_StatusBarPanel_Lat As New StatusBarPanel
    Private m_StatusBarPanel_Long As New StatusBarPanel
    Private m_StatusBarPanel_Altitude As New StatusBarPanel
    Private m_StatusBarPanel_GS As New StatusBarPanel



    ''' <summary>
    ''' A bound of 9 gives ten elements, indexes 0 to 9, in each brush array.
    ''' Index layout used by the load code: 0 and 5 are Percent20 in the expired colour. 1 to 4 are
    ''' Percent20, DiagonalCross, LightHorizontal and Cross in the existing colour. 6 to 9 use the
    ''' same four styles in the new colour. Backgrounds are transparent so the map shows through.
    ''' </summary>
    Private m_Brushes_Grids(9) As HatchBrush
    ''' <summary>
    ''' Same 0 to 9 layout as m_Brushes_Grids, using the polygon pen colours.
    ''' </summary>
    Private m_Brushes_Poly(9) As HatchBrush


    Dim m_Bullseye As New System.Collections.Hashtable
    Dim m_Measures As New Collection
    Dim m_Measure_LastLine As New Stack
    Dim DistanceDraw As New PolyMap.MapLine


    Private m_FlashLn As New Drawing2D.GraphicsPath
    Private m_FlashPt As New Drawing2D.GraphicsPath


    Private m_TR As New ArrayList
    Private m_TRS As New ArrayList
    Private m_Font_CourierBold As New Font("Courier New", 10, FontStyle.Bold)
    Private m_Font_Courier8 As New Font("Courier New", 8, FontStyle.Bold)
    Private m_Font_Courier8_Strikeout As New Font("Courier New", 8, FontStyle.Bold Or FontStyle.Strikeout)



End Class
