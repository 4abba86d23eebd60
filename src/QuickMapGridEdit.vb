Imports MemberGridMaint.PolyMap
Imports System.Drawing.Drawing2D
Imports MemberGridMaint.GridSelection
Imports System.Threading
Imports System.Drawing.Printing
Imports System.Security.Principal

Partial Public Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form
#Region " Form Variables and Initialization "
    ''' <summary>
    ''' Declaring the controls Friend WithEvents lets any method in the class attach handlers to
    ''' them with a Handles clause. If a field is later given a different control, those handlers
    ''' follow the field to the new object.
    ''' </summary>
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Map As System.Windows.Forms.PictureBox
    Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
    ''' <summary>
    ''' Public, so any code holding this form can read or overwrite it. It starts as Nothing. VB's =
    ''' operator treats Nothing and an empty string as equal, but calling a member such as Length on
    ''' Nothing throws.
    ''' </summary>
    Public m_szLockString As String

    ''' <summary>
    ''' Unlike m_OrthoStreets, this street image is private, so only this class can set or replace
    ''' it.
    ''' </summary>
    Private m_OrthoStreetsNewStreetsLayer As System.Drawing.Image
    ''' <summary>
    ''' System.Drawing.Image is IDisposable. Assigning a new image to a field only replaces the
    ''' reference. Releasing the old image is left to whichever code does the replacing.
    ''' </summary>
    Public m_OrthoImage As System.Drawing.Image
    ''' <summary>
    ''' As an Integer field it starts at 0 until assigned. Because it is public, outside code can
    ''' set it to any Integer.
    ''' </summary>
    Public m_OrthoZoom As Integer
    Public m_OrthoStreets As System.Drawing.Image
    Friend WithEvents TabPageOrtho As System.Windows.Forms.TabPage
    Friend WithEvents btnAddRemoveGridList As System.Windows.Forms.Button
    Friend WithEvents txtNEW_BIRTH As System.Windows.Forms.TextBox
    Friend WithEvents txtNEW_DEATH As System.Windows.Forms.TextBox
    Friend WithEvents txtUPDATE_BIRTH As System.Windows.Forms.TextBox
    Friend WithEvents btnImageColorReset As System.Windows.Forms.Button
    Friend WithEvents txtUPDATE_DEATH As System.Windows.Forms.TextBox
    Friend WithEvents btnModifyDateTimeValues As System.Windows.Forms.Button
    Friend WithEvents CheckBoxCountyQuads As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents CheckBox_HideExpired As System.Windows.Forms.CheckBox


    ''' <summary>
    ''' Defaults to False when the form is constructed and stays so until some code sets it.
    ''' </summary>
    Private m_FormModeGridlets As Boolean

    ''' <summary>
    ''' MouseButtons is a flags enum whose default, None, is 0. Because one value can combine
    ''' several buttons, test a single button with And or HasFlag rather than =.
    ''' </summary>
    Private m_MapMouseDownButton As MouseButtons

    Private m_polyLastCountyPolyClicked As MapPoly

    Friend WithEvents ComboBoxLorvemexQuad As System.Windows.Forms.ComboBox
    Friend WithEvents LabelLorvemexQuad2 As System.Windows.Forms.Label
    Friend WithEvents btnJumpToLorvemexQuad As System.Windows.Forms.Button
    Friend WithEvents btnManageGrids As System.Windows.Forms.Button
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents btnFade As System.Windows.Forms.Button
    Friend WithEvents CheckBox_AlternateRoadLayer As System.Windows.Forms.CheckBox
    Friend WithEvents txtImageTransparency As System.Windows.Forms.TextBox
    Friend WithEvents tabStreet As System.Windows.Forms.TabPage
    Friend WithEvents btnViewTR As System.Windows.Forms.Button
    Friend WithEvents btnViewTRS As System.Windows.Forms.Button
    Friend WithEvents ComboBoxGridsGridlets As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_HideGridlets As System.Windows.Forms.CheckBox
    Friend WithEvents btnGrid_REMOVE As System.Windows.Forms.Button
    Friend WithEvents btnGrid_ADD As System.Windows.Forms.Button
    Friend WithEvents btnZoomOUT As System.Windows.Forms.Button
    Friend WithEvents txtImageRed As System.Windows.Forms.TextBox

    Public m_szDefaultRemarks As String

#End Region

#Region " Mouse Variables "
    ''' <summary>
    ''' Both fields start at their defaults, False and (0,0). Since (0,0) is also a real location on
    ''' the picture box, only the Boolean can show whether a zoom drag has begun.
    ''' </summary>
    Private m_bZooming As Boolean
    Private m_ZoomStartPoint As Point
#End Region

#Region " Search Variables "
    ''' <summary>
    ''' Setting a TrackBar's Value outside Minimum..Maximum throws ArgumentOutOfRangeException. Any
    ''' value copied into it from a text box has to be range-checked first.
    ''' </summary>
    Friend WithEvents tbImageRed As System.Windows.Forms.TrackBar
#End Region

#Region " JumpToXXX Variables "
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Private m_polyJumpToQuad As MapPoly
#End Region

#Region " Mapping Variables "
#End Region

    ''' <summary>
    ''' Windows Forms controls may be touched only from the thread that created them, so anything
    ''' this thread changes on the form has to go through Invoke or BeginInvoke.
    ''' </summary>
    Private m_Flasher As Thread

    Private m_PrintBitmap As Bitmap

    Private m_nReportSortOrder As GridSelection.GridSortOrder
    ''' <summary>
    ''' Fields keep their values between print jobs. A page counter left at the end of one job
    ''' carries into the next unless it is reset.
    ''' </summary>
    Private m_nPrintPageNumber As Integer
    ''' <summary>
    ''' Like the page counter, this Integer starts at 0 and otherwise keeps whatever value the last
    ''' run left in it.
    ''' </summary>
    Private m_nGridListReport_IDX As Integer

    ''' <summary>
    ''' ArrayList stores every item as Object. Value types are boxed on the way in, nothing checks
    ''' an item's type on Add, and each read needs a cast that fails at run time if an item has an
    ''' unexpected type.
    ''' </summary>
    Private m_PrintData As ArrayList
    ''' <summary>
    ''' In VB one As clause covers every name in the list, so all four of these flags are Boolean
    ''' and start as False.
    ''' </summary>
    Private m_bReportGridDates, m_bReportGridTimes, m_bReportIncludeExpiredGrids, m_bReportGridRemarks As Boolean

    ''' <summary>
    ''' Typed as the IContainer interface. It remains Nothing unless code creates a container and
    ''' assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbImageGreen As System.Windows.Forms.TrackBar
    Friend WithEvents CheckBoxGridDates As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGridNames As System.Windows.Forms.CheckBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents btnSearchPanel As System.Windows.Forms.Button
    Friend WithEvents btnSaveChanges As System.Windows.Forms.Button
    Friend WithEvents btnZoomCounty As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnZoom3 As System.Windows.Forms.Button
    Friend WithEvents btnZoom4 As System.Windows.Forms.Button
    Friend WithEvents btnZoom5 As System.Windows.Forms.Button
    Friend WithEvents btnZoom2 As System.Windows.Forms.Button
    Friend WithEvents btnZoom1 As System.Windows.Forms.Button
    Friend WithEvents btnModeMove As System.Windows.Forms.Button
    Friend WithEvents btnModeIdentify As System.Windows.Forms.Button
    Friend WithEvents btnModeIdentifyPlace As System.Windows.Forms.Button
    Friend WithEvents btnModeBullseye As System.Windows.Forms.Button
    Friend WithEvents tbImageBlue As System.Windows.Forms.TrackBar
    Friend WithEvents tbImageGamma As System.Windows.Forms.TrackBar
    Friend WithEvents txtImageGreen As System.Windows.Forms.TextBox
    Friend WithEvents txtImageBlue As System.Windows.Forms.TextBox
    Friend WithEvents txtImageGamma As System.Windows.Forms.TextBox
    Friend WithEvents tbImageTransparency As System.Windows.Forms.TrackBar

    Friend WithEvents btnModeMeasure As System.Windows.Forms.Button
    Friend WithEvents PanelBottom As System.Windows.Forms.Panel
    Friend WithEvents PanelLeft As System.Windows.Forms.Panel
    Friend WithEvents CheckBox_HideGrids As System.Windows.Forms.CheckBox
    Friend WithEvents btnIntersectionCopy As System.Windows.Forms.Button
    Friend WithEvents btnFindIntersection As System.Windows.Forms.Button
    Friend WithEvents btnSearchIntersection As System.Windows.Forms.Button
    ''' <summary>
    ''' ListBox.Items holds plain Objects and shows each one by its ToString. A selected item must
    ''' be cast back to its real type before its own members can be used.
    ''' </summary>
    Friend WithEvents ListBoxIntersections As System.Windows.Forms.ListBox
    Friend WithEvents TabIntersection As System.Windows.Forms.TabPage
    Friend WithEvents btnSearchCross As System.Windows.Forms.Button
    Friend WithEvents lblImageGamma As System.Windows.Forms.Label
    Friend WithEvents btnSwapStreetAndCross As System.Windows.Forms.Button
    Friend WithEvents txtSearch_State As System.Windows.Forms.TextBox
    Friend WithEvents txtSearch_County As System.Windows.Forms.TextBox
    Friend WithEvents txtSearch_Address As System.Windows.Forms.TextBox
    Friend WithEvents txtSearch_Street As System.Windows.Forms.TextBox
    Friend WithEvents txtSearch_Cross As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A ComboBox's Text can hold typed input that matches none of its Items. SelectedIndex is -1
    ''' in that case.
    ''' </summary>
    Friend WithEvents ComboSearch_Place As System.Windows.Forms.ComboBox
    Friend WithEvents btnSearchStreet As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents ListBoxStreetSearch As System.Windows.Forms.ListBox
    Friend WithEvents btnImageShow As System.Windows.Forms.Button
    Friend WithEvents btnImageHide As System.Windows.Forms.Button
    Friend WithEvents btnImageShowVGIN As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox_JumpToGrid As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox_JumpToQuad As System.Windows.Forms.GroupBox
    Friend WithEvents Label_JumpToGrid_Note As System.Windows.Forms.Label
    Friend WithEvents tabFlags As System.Windows.Forms.TabPage
    Friend WithEvents btnFlagsAddLatLong As System.Windows.Forms.Button
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents cbOrthoStreets As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The text is free input. Turning it into a number with Double.Parse or TryParse follows the
    ''' current culture's decimal separator, so "38.5" and "38,5" can parse differently from machine
    ''' to machine.
    ''' </summary>
    Friend WithEvents txtFlagLatitude As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtFlagLongitude As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Items added here are kept as Objects and shown through ToString. Removing an item while
    ''' looping over Items by index shifts the positions of every item after it.
    ''' </summary>
    Friend WithEvents lbFlags As System.Windows.Forms.ListBox
    Friend WithEvents cbFlagAutoName As System.Windows.Forms.CheckBox

End Class
