' A print preview form that passes entry data and paper sizes to a memo printer object, and lets
' the user zoom, change the page setup or print. On each PrintPage event it asks the printer
' device context through GDI for the physical offsets and paper size, turns them into millimetres,
' and sets the page unit to millimetres before CsMEMO_PRINT draws. Changing the page setup
' invalidates the preview so the pages are drawn again. Printing copies the chosen settings,
' replaces the print controller, prints and closes the form. ENT_DATA, CW and CH are copied on
' every page, so they must be set before the preview renders.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Public Class fmPreview2
    ''' <summary>
    ''' GetDeviceCaps indexes. The PHYSICAL values are in device pixels, HORZRES/VERTRES give the
    ''' printable area in pixels, and HORZSIZE/VERTSIZE give it in millimetres.
    ''' </summary>
    Const PHYSICALOFFSETX As Integer = 112
    Const PHYSICALOFFSETY As Integer = 113
    Const PHYSICALWIDTH As Integer = 110
    Const PHYSICALHEIGHT As Integer = 111
    Const HORZRES As Integer = 8
    Const VERTRES As Integer = 10
    Const HORZSIZE As Integer = 4
    Const VERTSIZE As Integer = 6
    Private FID As Integer
    Public ENT_DATA() As CsMain_DATA.ENT
    Public PRINT_CW As Single '用紙幅
    Public PRINT_CH As Single '用紙高
    Public CW As Single
    Public CH As Single

    <DllImport("gdi32.dll", EntryPoint:="GetDeviceCaps", CharSet:=CharSet.Auto)>
    Private Shared Function GetDeviceCaps(ByVal Phdc As IntPtr, ByVal cIndex As Integer) As Integer
    End Function

    Private Structure PrintMargin
        Public Top As Integer
        Public Left As Integer
        Public Right As Integer
        Public Bottom As Integer
        Public PaperWidth As Integer
        Public PaperHeight As Integer
    End Structure
    ''' <summary>
    ''' PpiX/PpiY hold the printable size in millimetres and DpiX/DpiY hold it in pixels. Their
    ''' ratio is pixels per millimetre, so dividing a pixel count by it gives millimetres. For
    ''' example, 4800 px over 203 mm is about 23.6 px/mm, so a 100 px offset becomes about 4 mm.
    ''' Assigning these results to the Integer fields rounds them to whole millimetres.
    ''' </summary>
    Private Function GetPrtMargin(ByVal pe As PrintPageEventArgs) As PrintMargin
        Dim PpiX As Integer
        Dim DpiX As Integer
        Dim PpiY As Integer
        Dim DpiY As Integer
        Dim WRatio As Single
        Dim HRatio As Single
        Dim PaperWidth As Integer
        Dim PaperHeight As Integer
        Dim DMg As New PrintMargin
        'ハンドル(取得)
        Dim MyHDC As IntPtr = pe.Graphics.GetHdc()
        PpiX = GetDeviceCaps(MyHDC, HORZSIZE)
        PpiY = GetDeviceCaps(MyHDC, VERTSIZE)
        DpiX = GetDeviceCaps(MyHDC, HORZRES)
        DpiY = GetDeviceCaps(MyHDC, VERTRES)
        WRatio = DpiX / PpiX
        HRatio = DpiY / PpiY
        'トップ・レフトマージン取得
        DMg.Left = GetDeviceCaps(MyHDC, PHYSICALOFFSETX)
        DMg.Top = GetDeviceCaps(MyHDC, PHYSICALOFFSETY)
        DMg.Left = DMg.Left / WRatio
        DMg.Top = DMg.Top / HRatio
        '用紙幅(横長・縦長)取得
        PaperWidth = GetDeviceCaps(MyHDC, PHYSICALWIDTH)
        PaperHeight = GetDeviceCaps(MyHDC, PHYSICALHEIGHT)
        DMg.PaperWidth = PaperWidth / WRatio
        DMg.PaperHeight = PaperHeight / HRatio
        '右・下マージン取得
        DMg.Right = DMg.PaperWidth - DMg.Left - PpiX
        DMg.Bottom = DMg.PaperHeight - DMg.Top - PpiY
        'ハンドル(開放)
        pe.Graphics.ReleaseHdc(MyHDC)
        Return DMg
    End Function
    Public Property F_ID() As Integer
        Get
            Return (FID)
        End Get
        Set(ByVal Value As Integer)
            FID = Value
        End Set
    End Property

    Private Sub PRD1_PrintPage(sender As Object, e As PrintPageEventArgs) Handles PRD1.PrintPage
        Dim PRIM As PrintMargin
        Dim P_IMG As Drawing.Graphics

        ' The paper size is read again on every page, so it follows the current printer and page
        ' setup and overwrites any value set from outside.
        PRIM = GetPrtMargin(e)
        PRINT_CW = PRIM.PaperWidth
        PRINT_CH = PRIM.PaperHeight

        P_IMG = e.Graphics
        ' Millimetres match the millimetre paper sizes handed to the printer object.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter

        Dim DOP As CsMEMO_PRINT
        DOP = New CsMEMO_PRINT
        DOP.ENT_DATA = ENT_DATA
        DOP.PRINT_CW = PRINT_CW '用紙幅
        DOP.PRINT_CH = PRINT_CH '用紙高
        DOP.CW = CW
        DOP.CH = CH
        DOP.PRINT_P(P_IMG)
        G_PRINT_CK = False
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        PSD1.Document = PRD1
        If PSD1.ShowDialog() = DialogResult.OK Then
            ' The preview control runs the document's printing again, so the new paper settings
            ' appear.
            PRPC1.InvalidatePreview()
        End If
    End Sub

    Private Sub fmPreview2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PRPC1.AutoZoom = True
        Zmenu1.Checked = True
    End Sub

    ''' <summary>
    ''' Each zoom handler keeps exactly one of the four items checked. This one fits the page to the
    ''' control, and the others set fixed scales of 0.5, 1 and 2.
    ''' </summary>
    Private Sub Zmenu1_Click(sender As Object, e As EventArgs) Handles Zmenu1.Click
        PRPC1.AutoZoom = True
        Zmenu1.Checked = True
        Zmenu2.Checked = False
        Zmenu3.Checked = False
        Zmenu4.Checked = False
    End Sub

    Private Sub Zmenu2_Click(sender As Object, e As EventArgs) Handles Zmenu2.Click
        PRPC1.Zoom = 0.5
        Zmenu1.Checked = False
        Zmenu2.Checked = True
        Zmenu3.Checked = False
        Zmenu4.Checked = False
    End Sub

    Private Sub Zmenu3_Click(sender As Object, e As EventArgs) Handles Zmenu3.Click
        PRPC1.Zoom = 1
        Zmenu1.Checked = False
        Zmenu2.Checked = False
        Zmenu3.Checked = True
        Zmenu4.Checked = False
    End Sub

    Private Sub Zmenu4_Click(sender As Object, e As EventArgs) Handles Zmenu4.Click
        PRPC1.Zoom = 2
        Zmenu1.Checked = False
        Zmenu2.Checked = False
        Zmenu3.Checked = False
        Zmenu4.Checked = True
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Me.Close()
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        PDL1.Document = PRD1
        If PDL1.ShowDialog() = DialogResult.OK Then
            ' The dialog's settings are copied so that Print uses the chosen printer. Cancelling
            ' the dialog leaves the preview open.
            PRD1.PrinterSettings = PDL1.PrinterSettings
            ' The preview leaves its own controller on PRD1 under Mono, which would print to the
            ' preview again; the standard one sends the pages to the printer.
            PRD1.PrintController = New StandardPrintController()
            PRD1.Print()
            Me.Close()
        End If
    End Sub
End Class
