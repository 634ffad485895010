''' <summary>
''' Holds the header values for a document and the ENT record that describes one element. One ENT
''' layout carries geometry, angle, colour, text, point-list and image fields, so any element keeps
''' all of them whether or not it uses each one. The header fields are set when an instance is
''' created: Prog_VER copies whatever G_PROG_TITLE holds at that moment, and D_DATE takes the
''' current time.
''' </summary>
Public Class CsMain_DATA
    '2次元要素　ファイル構造
    Public Prog_VER As String = G_PROG_TITLE '現在、使用していない
    Public VER_NO As Integer = 1001   'データｻﾌｨｯｸｽ　現在、固定値 (ヴァージョン2系ｻｰﾊﾞｰ識別） 2:ファイル互換性のあるｿﾌﾄ, 1001: Ver 1.0.0-Ver1.0.3 ,3000:Ver2.xのエンベデット
    Public D_DATE As Date = DateTime.Now '日付　現在、使用していない
    ''' <summary>
    ''' ENT is a Structure, so assigning it copies the record by value. F_POINT and iBmp are
    ''' references, though, so a copied ENT still shares the same point array and Bitmap as its
    ''' source.
    ''' </summary>
    Public Structure ENT
        Public SORT_ID As Integer
        Public BASE_ID As Integer
        Public INDEX_ID As Integer     '回数
        Public INDEX_ID2 As Integer     '枚数
        Public DEL_FLG As Boolean
        Public E_Lock As Boolean 'ロック
        Public TYPE As Integer
        Public CL As Integer
        Public CLR1 As Integer
        Public CLR2 As Integer
        Public CLR3 As Integer
        Public CL2 As Integer
        Public N_FLG As Integer
        Public CLN1 As Integer
        Public CLN2 As Integer
        Public CLN3 As Integer
        Public LTYPE As Integer
        Public LW As Single
        Public SFL As Boolean
        ''' <summary>
        ''' ANG is Double while the coordinate and size fields are Single, so arithmetic that mixes
        ''' them widens to Double and needs a narrowing conversion to store back into a Single
        ''' field.
        ''' </summary>
        Public ANG As Double
        Public ANG_X As Single
        Public ANG_Y As Single
        Public P1X As Single
        Public P1Y As Single
        Public P2X As Single
        Public P2Y As Single

        Public S1X As Single
        Public S1Y As Single

        Public Width As Single
        Public Height As Single

        Public D1X As Single
        Public D1Y As Single
        Public dWidth As Single
        Public dHeight As Single

        Public ya1X As Single
        Public ya1Y As Single
        Public ya2X As Single
        Public ya2Y As Single
        Public yaH As Single
        Public yaH2 As Single
        Public yaL As Single

        Public TPX As Single
        Public TPY As Single
        ''' <summary>
        ''' STR and M_FONT are Nothing in a freshly declared ENT until they are assigned.
        ''' </summary>
        Public STR As String
        Public TX_SIZE As Single
        Public M_FONT As String
        Public JUST As Integer
        Public M_HABA As Single

        ''' <summary>
        ''' F_POINT is Nothing in a new ENT and must be allocated before any element is read or
        ''' written.
        ''' </summary>
        Public F_POINT() As PointF
        Public iX As Single
        Public iY As Single
        Public iW As Single
        Public iH As Single
        Public iBmp As Bitmap
        Public T_EP As Boolean
    End Structure

End Class
