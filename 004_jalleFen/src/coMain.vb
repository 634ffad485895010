' Hosts a drawing surface as a Windows Forms user control. Its designer-visible Boolean properties
' show or hide individual buttons on two toolbars (TBS items on TB1, TBP items on TB2) and the ST1
' status strip. Its drawing-setting properties store the current pen, fill and arrow values and
' echo them into status-bar labels. Each visibility setter writes its backing flag, then either
' forces its toolbar visible or hides its button (and any paired separator) and calls CHECK_MENU1
' or CHECK_MENU2. GetPrtMargin reads printer device capabilities during a print-page event and
' turns offsets and paper size into whole millimetres.
Option Explicit On
Imports System.Runtime.InteropServices
<System.Drawing.ToolboxBitmap(GetType(coMain), "memo.bmp")>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class coMain
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "
    ''' <summary>
    ''' Index values passed to the Win32 GetDeviceCaps call. The PHYSICAL entries return the paper
    ''' offset and size in device pixels, HORZRES/VERTRES return the printable area in pixels, and
    ''' HORZSIZE/VERTSIZE return the printable area in millimetres.
    ''' </summary>
    Private Const PHYSICALOFFSETX = 112
    Private Const PHYSICALOFFSETY = 113
    Private Const PHYSICALWIDTH = 110
    Private Const PHYSICALHEIGHT = 111
    Private Const HORZRES = 8
    Private Const VERTRES = 10
    Private Const HORZSIZE = 4
    Private Const VERTSIZE = 6

    ''' <summary>
    ''' InitializeComponent creates every child control; the property setters below dereference
    ''' those controls, so they can only work once this has run.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Win32 device-capability query; GetPrtMargin calls it with the index constants above on an
    ''' HDC borrowed from the print Graphics.
    ''' </summary>
    <DllImport("gdi32.dll", EntryPoint:="GetDeviceCaps", CharSet:=CharSet.Auto)>
    Private Shared Function GetDeviceCaps(ByVal Phdc As IntPtr,
 ByVal cIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Suspends the calling thread for the given number of milliseconds; on the UI thread, window
    ''' messages are not processed during that time.
    ''' </summary>
    Private Declare Sub Sleep Lib "KERNEL32" Alias "Sleep" (ByVal dwMilliseconds As Int32)
    ''' <summary>
    ''' Looks up a top-level window by class name and/or title; it returns IntPtr.Zero when no
    ''' window matches.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="FindWindow", CharSet:=CharSet.Auto)>
    Private Shared Function FindWindow(ByVal lpClassName As String,
  ByVal lpWindowName As String) As IntPtr
    End Function
    ''' <summary>
    ''' Declared Public Shared, so code outside the control can bring a window handle, such as one
    ''' from FindWindow, to the front; it returns False when Windows refuses the request.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SetForegroundWindow")>
    Public Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function


    ''' <summary>
    ''' Returns the page margins and paper size in whole millimetres for the printer behind pe.
    ''' Pixels per millimetre come from the printable area's pixel count divided by its millimetre
    ''' size, and every pixel figure is divided by that ratio. Example: HORZRES 4724 px over
    ''' HORZSIZE 200 mm gives PixelX 23.62; PHYSICALOFFSETX 118 px gives Left 5 mm; PHYSICALWIDTH
    ''' 4960 px gives PaperWidth 210 mm; Right is then 210 - 5 - 200 = 5 mm.
    ''' </summary>
    Private Function GetPrtMargin(ByVal pe As System.Drawing.Printing.PrintPageEventArgs) As PrintMargin
        '印刷可能領域を取得する
        '印刷可能領域のサイズ
        Dim PrintablePageWidth As Integer
        Dim PrintablePageHeight As Integer
        '1mm辺りのピクセル値
        Dim PixelX As Single
        Dim PixelY As Single
        '引数のe.Graphicsから一緒に渡されて来るhDcハンドル:hDcはGraphicsクラスの「GetHdc」メソッドによってハンドルを取得
        'この関数は Windows GDI コマンド用に使われ、作業が終わったら、 Graphics.ReleaseHdc で解放しなければならない
        'デバイスコンテキストとは、出力先のデバイスの２次元のグリッドに対しGDIコマンドを適用するために必要な、
        'デバイスや描画状態を記述した、Windowsによって自動生成される一連のデータ。
        Dim hDc As IntPtr = pe.Graphics.GetHdc()
        '印刷可能領域サイズ取得
        '1mm辺りのピクセル値をX,Yに取得
        PrintablePageWidth = GetDeviceCaps(hDc, HORZSIZE)
        ' HORZSIZE/VERTSIZE already come back in millimetres, so these two values need no
        ' conversion and are used as they are for Right and Bottom further down.
        PrintablePageHeight = GetDeviceCaps(hDc, VERTSIZE)
        ' Dividing one Integer by another with "/" in VB yields a Double, so the ratio keeps its
        ' fraction before CSng narrows it to Single.
        PixelX = CSng(GetDeviceCaps(hDc, HORZRES) / PrintablePageWidth)
        PixelY = CSng(GetDeviceCaps(hDc, VERTRES) / PrintablePageHeight)

        '印刷マージン取得
        '取得用変数PrtMarginクラスを確保
        Dim PrtMargin As PrintMargin
        '描画可能領域を原点とした特定装置の相対座標をX,Yに取得
        PrtMargin.Left = GetDeviceCaps(hDc, PHYSICALOFFSETX)
        ' These offsets are device pixels from the physical edge of the sheet to the start of the
        ' printable area.
        PrtMargin.Top = GetDeviceCaps(hDc, PHYSICALOFFSETY)
        '印刷可能領域のX,Yを1mm辺りのピクセル値で割ることで、用紙左上端までの距離をx,yに代入する
        'キャストしている理由は整数にするため
        PrtMargin.Left = CInt(PrtMargin.Left / PixelX)
        ' CInt rounds to the nearest integer with ties going to even, so 4.5 mm becomes 4 and 5.5
        ' mm becomes 6; the margins are whole millimetres, not exact distances.
        PrtMargin.Top = CInt(PrtMargin.Top / PixelY)
        '印刷用紙サイズの取得
        Dim PaperActualWidth As Integer
        Dim PaperActualHeight As Integer
        '物理的な用紙の幅・高さを取得
        PaperActualWidth = GetDeviceCaps(hDc, PHYSICALWIDTH)
        ' Full sheet size in device pixels; it exceeds HORZRES/VERTRES by the unprintable borders.
        PaperActualHeight = GetDeviceCaps(hDc, PHYSICALHEIGHT)
        '用紙幅・高さの取得
        '1mm辺りのピクセル値で割ることでmm単位に変換する
        PrtMargin.PaperWidth = CInt(PaperActualWidth / PixelX)
        PrtMargin.PaperHeight = CInt(PaperActualHeight / PixelY)

        ' The trailing margins are what remains of the sheet after the leading margin and the
        ' printable extent; each term was rounded on its own, so the sum of the parts can differ
        ' from the sheet by a millimetre.
        PrtMargin.Right = PrtMargin.PaperWidth - PrtMargin.Left - PrintablePageWidth
        PrtMargin.Bottom = PrtMargin.PaperHeight - PrtMargin.Top - PrintablePageHeight
        '確保したデバイスコンテキストハンドルを解放
        pe.Graphics.ReleaseHdc(hDc)
        ' The HDC was released on the previous line, and while it was held pe.Graphics could not
        ' be drawn on; the caller can draw with it again from here.
        Return PrtMargin
    End Function
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Designer-created menu items, toolbar buttons, separators and status labels, declared
    ''' WithEvents so handlers can bind to them with Handles clauses; the S_MENU setters drive the
    ''' TBS buttons on TB1 and the P_MENU setters drive the TBP buttons on TB2.
    ''' </summary>
    Friend WithEvents CMS1_5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS1_6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS1_L3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMS1_7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OFD1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TBS5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBS6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBS7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBS8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBP3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBP4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBP5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBP6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBP7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBP8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBP9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBP10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBP11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents LS1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LS2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LB3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents S_LABEL_COLOR As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents S_LABEL_FILL As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents S_LABEl_H As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TBP1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Pic As System.Windows.Forms.PictureBox
    Friend WithEvents LB1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LB2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents S_LABEL_LTYPE As System.Windows.Forms.ToolStripStatusLabel

#End Region
    '---------------------汎用変数------------------------------------------------------
    Friend Const PAI As Double = 3.141592653589793
    ''' <summary>
    ''' Near-zero thresholds: 0.001 typed as Single and 1e-10 typed as Double.
    ''' </summary>
    Friend Const NERZERO As Single = 0.001F
    Friend Const NERZERO10 As Double = 1.0E-10
    Friend Const PID2 As Double = PAI / 2
#Region "部品メニューの表示・非表示モード"
    '変数名 M_FL   M_FLの後の取得・設定は宣言(Public M_FL1 As Boolean)した順番で対応する
    '部品メニュー
    Dim M_FL1 As Boolean = False
    Dim M_FL2 As Boolean = False
    Dim M_FL3 As Boolean = False
    Dim M_FL4 As Boolean = False
    Dim M_FL5 As Boolean = False
    Dim M_FL6 As Boolean = False
    Dim M_FL7 As Boolean = False
    Dim M_FL8 As Boolean = False
    ''' <summary>
    ''' Backing flags for P_MENU1 to P_MENU11, matched by number to the TBP buttons on TB2.
    ''' </summary>
    Dim P_FL1 As Boolean = False
    Dim P_FL2 As Boolean = False
    Dim P_FL3 As Boolean = False
    Dim P_FL4 As Boolean = False
    Dim P_FL5 As Boolean = False
    Dim P_FL6 As Boolean = False
    Dim P_FL7 As Boolean = False
    Dim P_FL8 As Boolean = False
    Dim P_FL9 As Boolean = False
    Dim P_FL10 As Boolean = False
    Dim P_FL11 As Boolean = False
    ''' <summary>
    ''' Backing flag for P_ST_BAR, the status-strip switch.
    ''' </summary>
    Dim P_ST1 As Boolean = False
    '---ﾒﾆｭｰの状況を調べ必要に応じて非表示にする
    ''' <summary>
    ''' 選択メニュー表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("選択ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property S_MENU1 As Boolean
        Get
            ' Returns the stored request rather than TBS1.Visible; a ToolStrip item reports
            ' Visible False whenever its owner is hidden, so reading the button would not give
            ' back what was set.
            Return M_FL1
        End Get
        Set(ByVal Value As Boolean)
            M_FL1 = Value
            ' A button cannot appear on a hidden ToolStrip, so turning one on also switches TB1
            ' on; this branch only ever shows TB1 and never hides it.
            If Value = True Then
                '1つでも表示 表示する
                If TB1.Visible = False Then TB1.Visible = True
                TBS1.Visible = True
            Else
                ' Only this button is hidden here; whether TB1 itself should disappear is left to
                ' CHECK_MENU1.
                TBS1.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU1()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 選択全解除ボタンの表示・非表示
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("選択全解除ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property S_MENU2 As Boolean
        Get
            Return M_FL2
        End Get
        Set(ByVal Value As Boolean)
            M_FL2 = Value
            If Value = True Then
                If TB1.Visible = False Then TB1.Visible = True
                TBS2.Visible = True
                ' Separator LS1 is paired with TBS2, so it is never left standing on its own once
                ' the button is hidden.
                LS1.Visible = True
            Else
                TBS2.Visible = False
                LS1.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU1()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 元に戻すボタンの表示・非表示
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("元に戻すボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property S_MENU3 As Boolean
        Get
            Return M_FL3
        End Get
        Set(ByVal Value As Boolean)
            M_FL3 = Value
            If Value = True Then
                If TB1.Visible = False Then TB1.Visible = True
                TBS3.Visible = True
            Else
                TBS3.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU1()
            End If
        End Set
    End Property
    ''' <summary>
    ''' やり直しボタンの表示・非表示
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("やり直しボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property S_MENU4 As Boolean
        Get
            Return M_FL4
        End Get
        Set(ByVal Value As Boolean)
            M_FL4 = Value
            If Value = True Then
                If TB1.Visible = False Then TB1.Visible = True
                TBS4.Visible = True
                ' LS2 follows TBS4 in the same way that LS1 follows TBS2.
                LS2.Visible = True
            Else
                TBS4.Visible = False
                LS2.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU1()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 全表示ボタンの表示・非表示
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("全表示ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property S_MENU5 As Boolean
        Get
            Return M_FL5
        End Get
        Set(ByVal Value As Boolean)
            M_FL5 = Value
            If Value = True Then
                If TB1.Visible = False Then TB1.Visible = True
                ' S_MENU5 to S_MENU8 follow the S_MENU1 pattern and have no separator of their
                ' own.
                TBS5.Visible = True
            Else
                TBS5.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU1()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 拡大ボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("拡大ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property S_MENU6 As Boolean
        Get
            Return M_FL6
        End Get
        Set(ByVal Value As Boolean)
            M_FL6 = Value
            If Value = True Then
                If TB1.Visible = False Then TB1.Visible = True
                TBS6.Visible = True
            Else
                TBS6.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU1()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 縮小ボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("縮小ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property S_MENU7 As Boolean
        Get
            Return M_FL7
        End Get
        Set(ByVal Value As Boolean)
            M_FL7 = Value
            If Value = True Then
                If TB1.Visible = False Then TB1.Visible = True
                TBS7.Visible = True
            Else
                TBS7.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU1()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 部分拡大ボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("部分拡大ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property S_MENU8 As Boolean
        Get
            Return M_FL8
        End Get
        Set(ByVal Value As Boolean)
            M_FL8 = Value
            If Value = True Then
                If TB1.Visible = False Then TB1.Visible = True
                TBS8.Visible = True
            Else
                TBS8.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU1()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 基本設定ボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("基本設定ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property P_MENU1 As Boolean
        Get
            Return P_FL1
        End Get
        Set(ByVal Value As Boolean)
            P_FL1 = Value
            If Value = True Then
                ' The P_MENU setters mirror the S_MENU ones, using TB2 and CHECK_MENU2; this one
                ' also pairs separator LB1 with TBP1.
                If TB2.Visible = False Then TB2.Visible = True
                TBP1.Visible = True
                LB1.Visible = True
            Else
                TBP1.Visible = False
                LB1.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU2()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 用紙サイズ設定ボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("用紙サイズ設定ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property P_MENU2 As Boolean
        Get
            Return P_FL2
        End Get
        Set(ByVal Value As Boolean)
            P_FL2 = Value
            If Value = True Then
                If TB2.Visible = False Then TB2.Visible = True
                TBP2.Visible = True
                ' LB2 is shown and hidden together with TBP2.
                LB2.Visible = True
            Else
                TBP2.Visible = False
                LB2.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU2()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 印刷ボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("印刷ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property P_MENU3 As Boolean
        Get
            Return P_FL3
        End Get
        Set(ByVal Value As Boolean)
            P_FL3 = Value
            If Value = True Then
                If TB2.Visible = False Then TB2.Visible = True
                TBP3.Visible = True
                ' LB3 moves with TBP3; P_MENU4 to P_MENU11 have no paired separator.
                LB3.Visible = True
            Else
                TBP3.Visible = False
                LB3.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU2()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 線分ボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("線分ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property P_MENU4 As Boolean
        Get
            Return P_FL4
        End Get
        Set(ByVal Value As Boolean)
            P_FL4 = Value
            If Value = True Then
                If TB2.Visible = False Then TB2.Visible = True
                TBP4.Visible = True
            Else
                TBP4.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU2()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 四角ボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("四角ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property P_MENU5 As Boolean
        Get
            Return P_FL5
        End Get
        Set(ByVal Value As Boolean)
            P_FL5 = Value
            If Value = True Then
                If TB2.Visible = False Then TB2.Visible = True
                TBP5.Visible = True
            Else
                TBP5.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU2()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 楕円ボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("楕円ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property P_MENU6 As Boolean
        Get
            Return P_FL6
        End Get
        Set(ByVal Value As Boolean)
            P_FL6 = Value
            If Value = True Then
                If TB2.Visible = False Then TB2.Visible = True
                TBP6.Visible = True
            Else
                TBP6.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU2()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 矢印ボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("矢印ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property P_MENU7 As Boolean
        Get
            Return P_FL7
        End Get
        Set(ByVal Value As Boolean)
            P_FL7 = Value
            If Value = True Then
                If TB2.Visible = False Then TB2.Visible = True
                TBP7.Visible = True
            Else
                TBP7.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU2()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 自由線ボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("自由線ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property P_MENU8 As Boolean
        Get
            Return P_FL8
        End Get
        Set(ByVal Value As Boolean)
            P_FL8 = Value
            If Value = True Then
                If TB2.Visible = False Then TB2.Visible = True
                TBP8.Visible = True
            Else
                TBP8.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU2()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 文字ボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("文字ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property P_MENU9 As Boolean
        Get
            Return P_FL9
        End Get
        Set(ByVal Value As Boolean)
            P_FL9 = Value
            If Value = True Then
                If TB2.Visible = False Then TB2.Visible = True
                TBP9.Visible = True
            Else
                TBP9.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU2()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 画像挿入ボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("画像挿入ボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property P_MENU10 As Boolean
        Get
            Return P_FL10
        End Get
        Set(ByVal Value As Boolean)
            P_FL10 = Value
            If Value = True Then
                If TB2.Visible = False Then TB2.Visible = True
                TBP10.Visible = True
            Else
                TBP10.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU2()
            End If
        End Set
    End Property
    ''' <summary>
    ''' スナップショットボタンの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("スナップショットボタンの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property P_MENU11 As Boolean
        Get
            Return P_FL11
        End Get
        Set(ByVal Value As Boolean)
            P_FL11 = Value
            If Value = True Then
                If TB2.Visible = False Then TB2.Visible = True
                TBP11.Visible = True
            Else
                TBP11.Visible = False
                'すべて非表示になっているか調べる
                CHECK_MENU2()
            End If
        End Set
    End Property
    ''' <summary>
    ''' ステータスバーの表示・非表示モード
    ''' </summary>
    <System.ComponentModel.Category("メニュー"), System.ComponentModel.Description("ステータスバーの表示・非表示"), System.ComponentModel.DefaultValue(False)> Public Property P_ST_BAR As Boolean
        Get
            Return P_ST1
        End Get
        Set(ByVal Value As Boolean)
            P_ST1 = Value
            If Value = True Then
                ' The status strip is toggled directly: it belongs to neither toolbar, and no
                ' CHECK_MENU call follows.
                ST1.Visible = True
            Else
                ST1.Visible = False
            End If
        End Set
    End Property
#End Region
#Region "用紙の設定に関するキャプチャー変数"
    ''' <summary>
    ''' Current drawing settings; the public properties below write these, and for colour, width and
    ''' fill they also refresh the matching status labels.
    ''' </summary>
    Private L_COLOR As Color = Color.Black  '線の色
    ''' <summary>
    ''' Line width in millimetres, as the LINE_WIDTH status text shows; it starts at 0.
    ''' </summary>
    Private L_WIDTH As Single = 0           '線の幅
    Private P_FILL As Boolean = False       '塗潰しの有無
    Private N_COLOR As Color = Color.Blue   '塗潰しの色
    Private YAZI_H As Single = 5                '矢印の幅
    Private YAZI_S_H As Single = 8              '寸法の幅
    Private YAZI_S_L As Single = 8              '寸法補正線の長さ
    Private S_GRID_SNAP As Boolean = False      'グリッドスナップの有無
    Private S_GRID_SHOW As Boolean = False      'グリッドの表示
    Private S_GRID_WH As Single = 5             'グリッドの間隔
    Private S_L_TYPE As Integer = 0           '点線の指定
    Private ENT_DATA() As CsMain_DATA.ENT
    Private MV_P1X As Single                'プロパティパネルの初期値保存変数
    Private MV_P1Y As Single
    Private DA_X, DA_Y As Single         '移動量
    Private G_SC_MODE As Boolean = False    'UNDO OFF
    Private HYOUKA_FLG As Boolean = True    '複数選択ﾌﾗｸﾞ
    ''' <summary>
    ''' P_GRID starts as Nothing, so any code that reads it needs a list assigned first.
    ''' </summary>
    Private P_GRID As List(Of PointF)
    Private mm_dot As Single = 1
    Private VPX As Single = 0
    Private VPY As Single = 0
    Private PAN_P As Single = 5
    Private MOVE_X As Integer
    Private MOVE_Y As Integer
    ''' <summary>
    ''' The starting sheet extent is 297 by 210, which is A4 in millimetres with the long side
    ''' horizontal; this matches P_NAME starting as "A4".
    ''' </summary>
    Private CW As Single = 297
    Private CH As Single = 210
    Private PRINT_CW As Single
    Private PRINT_CH As Single
    ''' <summary>
    ''' Orientation code returned by paperHoukou; it starts at 0.
    ''' </summary>
    Private TY_F As Integer = 0
    Private PAPER_NO As Integer = 1
    Private P_NAME As String = "A4"
    Private ZPR As Double = 1.2
    Private ZPD As Double = 0.8
    Private HS_VALUE As Integer = 45
    Private VS_VALUE As Integer = 45
    Private SH_FLG As Boolean = False
    Private TA_SIZE As Single = 4
    Private T_FONT_NAME As String = "ＭＳ ゴシック"
    ''' <summary>
    ''' The free-line point array starts as Nothing, with FREE_LINE_CT at 0.
    ''' </summary>
    Private FREE_LINE_P() As PointF
    Private FREE_LINE_CT As Integer = 0
    Private PEN_CUR As Cursor '自由線カーソル（一度だけ作る）
    Private BufBmp As Bitmap
    Private U_INDEX As Integer = 0
    Private G_BASE_ID As Integer = 0
    Private S_MARKER_SIZE As Object = 8
    Private vBitmap As Bitmap
    ''' <summary>
    ''' UNDO_PT starts at -1 while UNDO_DATA is still Nothing.
    ''' </summary>
    Private UNDO_PT As Integer = -1
    Private UNDO_DATA() As UD
    Private OP_GET As Integer = -2
    Private HIT_X As Single
    Private HIT_Y As Single
    Private T_MODE As Boolean = False
    Private R1 As PointF
    Private R2 As PointF
    Private D1 As Point
    Private T_MODE2 As Boolean = False
    Private R3 As Point
    Private R4 As Point
    ''' <summary>
    ''' theRectangle starts as an empty rectangle at the origin.
    ''' </summary>
    Private theRectangle As New Rectangle(New Point(0, 0), New Size(0, 0))
    <System.ComponentModel.DefaultValue("A4"), System.ComponentModel.Category("基本設定"), System.ComponentModel.Description("現在の用紙サイズを文字列で取得します。")> Public ReadOnly Property areaSize As String
        Get
            ' Only the paper name is exposed, with no setter; DefaultValue("A4") matches P_NAME's
            ' initial value.
            Return P_NAME 'read only--------
        End Get
    End Property
    <System.ComponentModel.DefaultValue(0), System.ComponentModel.Category("基本設定"), System.ComponentModel.Description("現在の用紙方向を取得します")> Public ReadOnly Property paperHoukou As Integer
        Get
            ' Returns the raw TY_F code, which starts at 0 to agree with the DefaultValue(0)
            ' attribute.
            Return TY_F
        End Get
    End Property
    ''' <summary>
    ''' 作画線色を取得・設定します。
    ''' </summary>
    <System.ComponentModel.Category("基本設定"), System.ComponentModel.Description("作画線色を取得・設定します。")> Public Property LINE_COLOR As Color
        Get
            Return L_COLOR
        End Get
        Set(ByVal value As Color)
            L_COLOR = value
            S_LABEL_COLOR.ForeColor = L_COLOR
            ' The label shows only the R, G and B bytes, so Color.Black reads "線色:0,0,0" and any
            ' alpha value is not displayed.
            S_LABEL_COLOR.Text = "線色:" + L_COLOR.R.ToString + "," + L_COLOR.G.ToString + "," + L_COLOR.B.ToString
        End Set
    End Property
    ''' <summary>
    ''' 作画線幅を取得・設定します。
    ''' </summary>
    <System.ComponentModel.Category("基本設定"), System.ComponentModel.Description("作画線幅を取得・設定します。")> Public Property LINE_WIDTH As Single
        Get
            Return L_WIDTH
        End Get
        Set(ByVal value As Single)
            L_WIDTH = value
            ' The width label takes the line colour current at this moment. A later LINE_COLOR
            ' change only recolours S_LABEL_COLOR, so this label keeps the old colour until the
            ' width is set again.
            S_LABEl_H.ForeColor = L_COLOR
            ' Single.ToString follows the current culture: 0.5 becomes "線幅:0.5mm" under a
            ' dot-decimal culture but shows a comma under a comma-decimal one.
            S_LABEl_H.Text = "線幅:" + L_WIDTH.ToString + "mm"
        End Set
    End Property
    ''' <summary>
    ''' 作画する要素を塗り潰すかどうか設定・取得します。
    ''' </summary>
    <System.ComponentModel.Category("基本設定"), System.ComponentModel.Description("作画する要素を塗り潰すかどうか設定・取得します。")> Public Property E_FILL As Boolean
        Get
            Return P_FILL
        End Get
        Set(ByVal value As Boolean)
            P_FILL = value
            ' With filling on, the label shows the fill colour, so Color.Blue gives "塗潰色:0,0,255";
            ' with filling off, N_COLOR is kept but the label reads なし.
            If P_FILL Then
                S_LABEL_FILL.ForeColor = N_COLOR
                S_LABEL_FILL.Text = "塗潰色:" + N_COLOR.R.ToString + "," + N_COLOR.G.ToString + "," + N_COLOR.B.ToString
            Else
                S_LABEL_FILL.ForeColor = Color.Black
                S_LABEL_FILL.Text = "塗潰色:" + "なし"
            End If
        End Set
    End Property
    ''' <summary>
    ''' 作画塗潰色を取得・設定します。
    ''' </summary>
    <System.ComponentModel.Category("基本設定"), System.ComponentModel.Description("作画塗潰色を取得・設定します。")> Public Property NURI_COLOR As Color
        Get
            Return N_COLOR
        End Get
        Set(ByVal value As Color)
            ' The colour is stored even while filling is off, so it takes effect as soon as E_FILL
            ' becomes True; the label logic repeats E_FILL's, so both setters leave the label in
            ' the same state.
            N_COLOR = value
            If P_FILL Then
                S_LABEL_FILL.ForeColor = N_COLOR
                S_LABEL_FILL.Text = "塗潰色:" + N_COLOR.R.ToString + "," + N_COLOR.G.ToString + "," + N_COLOR.B.ToString
            Else
                S_LABEL_FILL.ForeColor = Color.Black
                S_LABEL_FILL.Text = "塗潰色:" + "なし"
            End If
        End Set
    End Property
    ''' <summary>
    ''' 矢印の幅を取得・設定します。
    ''' </summary>
    <System.ComponentModel.Category("基本設定"), System.ComponentModel.Description("矢印の幅を取得・設定します。")> Public Property H_YAZI As Single
        Get
            Return YAZI_H
        End Get
        Set(ByVal value As Single)
            ' Only the value is stored; no status label shows the arrow width, and no range is
            ' enforced.
            YAZI_H = value
        End Set
    End Property
#End Region


End Class
