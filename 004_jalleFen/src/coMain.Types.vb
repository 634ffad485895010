' Declares the data types shared across the partial class coMain. ENTITY is one flat record per
' drawn item, with field groups for every shape kind, tagged by a numeric TYPE. UN_NO names
' operation kinds, and UD pairs one of them with an ID and a Next_ID link. ENT_TYPE and CM give
' the same TYPE codes 1 to 7 under two naming schemes. PrintMargin groups page margins and paper
' size.
Imports System.Math

Partial Public Class coMain

    ''' <summary>
    ''' Only the field groups that match TYPE are meaningful for a given entity.
    ''' </summary>
    Public Structure ENTITY
        '// タイプ,色,線種,太さ
        Dim TYPE As Integer

        Dim CLR1 As Integer
        Dim CLR2 As Integer
        Dim CLR3 As Integer

        Dim N_FLG As Integer
        Dim CLN1 As Integer
        Dim CLN2 As Integer
        Dim CLN3 As Integer

        '// LTYPE 文字列=TX_LTYPE共通
        Dim LTYPE As Integer

        '// 線太さ = それぞれ
        Dim LW As Single        '// 文字大きさ = TX_SIZE()で

        '// 角度
        Dim ANG As Double
        Dim ANG_X As Single
        Dim ANG_Y As Single


        '// 線(直線/自由線)
        Dim P1X As Single
        Dim P1Y As Single
        Dim P2X As Single
        Dim P2Y As Single

        '// 四角形(左上の座標)
        Dim S1X As Single
        Dim S1Y As Single
        Dim Width As Single     '//   幅
        Dim Height As Single    '//   高さ
        '// 変形後の回転座標(四角形/楕円/文字列/画像)
        Dim D1X As Single
        Dim D1Y As Single
        Dim dWidth As Single    '// 変形後の幅
        Dim dHeight As Single   '// 変形後の高さ

        Dim ya1X As Single
        Dim ya1Y As Single
        Dim ya2X As Single
        Dim ya2Y As Single
        Dim yaH As Single
        Dim yaH2 As Single
        Dim yaL As Single

        '// 文字列書き込み座標
        Dim TPX As Single
        Dim TPY As Single

        Dim M_TX As Integer
        Dim STR As String

        Dim TX_SIZE As Single
        Dim M_FONT As String
        Dim JUST As Integer
        Dim M_HABA As Single
        '////////////////////////////////////////////////////////
        '///               自由線の座標置き場
        '////////////////////////////////////////////////////////
        Dim F_POINT() As PointF

        Dim iX As Single
        Dim iY As Single
        Dim iW As Single
        Dim iH As Single
        ''' <summary>
        ''' The Bitmap is likewise shared by reference between copies of an ENTITY, so disposing it
        ''' affects every copy.
        ''' </summary>
        Dim iBmp As Bitmap

    End Structure
    Private Structure UD
        Dim ID As Integer
        Dim COM_NAME As UN_NO
        Dim Next_ID As Integer
    End Structure


    ''' <summary>
    ''' No values are given, so numbering starts at 0 (LINE = 0 up to IMG_UP_DN = 12). These values
    ''' differ from the TYPE codes, where LINE is 1.
    ''' </summary>
    Private Enum UN_NO
        LINE            '// 直線
        RECT            '// 四角形
        ELLIPSE         '// 楕円
        YAZI            '// 矢印
        FREELINE        '// 自由線

        TEXT            '// 文字列
        IMG
        DEL
        MOVE
        COPY
        UP
        DN
        IMG_UP_DN
    End Enum
    ''' <summary>
    ''' The entity TYPE numbers that the put* functions store, under the names GET_ENTITY uses.
    ''' </summary>
    Private Enum ENT_TYPE
        LINE = 1
        Rect = 2
        Ellipse = 3
        YAZI = 4
        TEXT = 5
        POLY = 6
        IMG = 7
    End Enum
    ''' <summary>
    ''' The same TYPE numbers, under the names the mouse-over handle checks use.
    ''' </summary>
    Private Enum CM
        ''' <summary>
        ''' These values must stay equal to ENT_TYPE, where code 6 is named POLY.
        ''' </summary>
        DT_LINE = 1
        DT_RECT = 2
        DT_ELLIPSE = 3
        DT_YAZI = 4
        DT_M_TEXT = 5
        DT_FLINE = 6
        DT_IMAGE = 7
    End Enum
    '///////////////////////////
    '/////// 印刷
    Private Structure PrintMargin  '余白
        Dim Top As Integer
        Dim Left As Integer
        Dim Right As Integer
        Dim Bottom As Integer
        Dim PaperWidth As Integer
        Dim PaperHeight As Integer
    End Structure

End Class
