''' <summary>
''' Keeps the program-wide shared state as module-level Public fields, so every form reads and
''' writes the same single copy. The fields cover prompt strings, the active command, per-element
''' drag state, clipboard-style text and colour values, property selections and print counters. The
''' values last for the life of the process. Callers change them directly, with no accessor logic in
''' between, so any ordering between the code that writes a field and the code that reads it comes
''' from the callers.
''' </summary>
Module MdSystem
    ''' <summary>
    ''' COM_MS1 is the prompt with no operation active. COM_MS2 to COM_MS19 come in pairs, one pair
    ''' per operation. The even-numbered string asks for the first point, where a right-click
    ''' cancels. The odd-numbered string asks for the second point, where a right-click goes back
    ''' one step.
    ''' </summary>
    Public COM_MS1 As String = "要素を選択出来ます【クリック】シングル選択【対角にドラッグ】複数選択："
    Public COM_MS2 As String = "【スナップショット】(左ボタン)始点を選択してください。(右ボタン)中止："
    Public COM_MS3 As String = "【スナップショット】(左ボタン)対角点を選択してください。(右ボタン)戻る："
    Public COM_MS4 As String = "【複写】(左ボタン)始点を選択してください。(右ボタン)中止："
    Public COM_MS5 As String = "【複写】(左ボタン)複写点を選択してください。(右ボタン)戻る："
    Public COM_MS6 As String = "【楕円】(左ボタン)始点を選択してください。(右ボタン)中止："
    Public COM_MS7 As String = "【楕円】(左ボタン)対角点を選択してください。(右ボタン)戻る："
    Public COM_MS8 As String = "【線分】(左ボタン)始点を選択してください。(右ボタン)中止："
    Public COM_MS9 As String = "【線分】(左ボタン)終点を選択してください。(右ボタン)戻る："
    Public COM_MS10 As String = "【移動】(左ボタン)始点を選択してください。(右ボタン)中止："
    Public COM_MS11 As String = "【移動】(左ボタン)移動点を選択してください。(右ボタン)戻る："
    Public COM_MS12 As String = "【四角】(左ボタン)始点を選択してください。(右ボタン)中止："
    Public COM_MS13 As String = "【四角】(左ボタン)対角点を選択してください。(右ボタン)戻る："
    Public COM_MS14 As String = "【矢印】(左ボタン)始点を選択してください。(右ボタン)中止："
    Public COM_MS15 As String = "【矢印】(左ボタン)終点を選択してください。(右ボタン)戻る："
    Public COM_MS16 As String = "【部分拡大】(左ボタン)始点を選択してください。(右ボタン)中止："
    Public COM_MS17 As String = "【部分拡大】(左ボタン)対角点を選択してください。(右ボタン)戻る："
    Public COM_MS18 As String = "【画像挿入】(左ボタン)始点を選択してください。(右ボタン)中止："
    Public COM_MS19 As String = "【画像挿入】(左ボタン)対角点を選択してください。(右ボタン)戻る："
    ''' <summary>
    ''' COM_MS20 has no second-point partner, because free-line input is a single drag with the left
    ''' button held down.
    ''' </summary>
    Public COM_MS20 As String = "【自由線】(左ボタン)クリックしたままマウスを動かしてください。(右ボタン)中止："
    Public COM_MS21 As String = "選択要素の四隅の四角をドラッグ【拡大・縮小】:中心の四角をドラッグ【移動】"
    Public COM_MS22 As String = "選択要素の端点の四角をドラッグ【端点移動】:中心の四角をドラッグ【移動】"
    ''' <summary>
    ''' CsMain_DATA.Prog_VER copies this value when each instance is created, so a title assigned
    ''' later does not reach instances that already exist.
    ''' </summary>
    Public G_PROG_TITLE As String = ""
    Public G_VER_TXT As String = "1.0"
    ''' <summary>
    ''' Every member has an explicit value from 0 to 18, so adding or reordering members does not
    ''' renumber the existing ones. ELLIPSE, MOVE, COPY and CAPS each have a companion member
    ''' suffixed with 2.
    ''' </summary>
    Public Enum COM_NO
        NON = 0
        ZOOM_Z = 1
        FREE_LINE = 2
        TEXT = 3
        IMG_IN = 4
        LINE = 5
        RECTANG = 6
        ELLIPSE = 7
        ELLIPSE2 = 8
        YAZI = 9
        SECH = 10
        MOVE = 11
        MOVE2 = 12
        COPY = 13
        COPY2 = 14
        UP = 15
        DN = 16
        CAPS = 17
        CAPS2 = 18
    End Enum
    Public COM_KAIZYO As Boolean = False
    ''' <summary>
    ''' COM_ID starts at NON. AF_COM_ID has no initializer, but as an enum field it also starts at
    ''' 0, which is NON.
    ''' </summary>
    Public COM_ID As COM_NO = COM_NO.NON
    Public AF_COM_ID As COM_NO
    Public m_ChildFormNumber As Integer
    Public G_PRINT_CK As Boolean = False
    Public G_Z_KIDOU As Boolean = False
    Public G_TIME1 As Integer = 1000
    Public G_TIME2 As Integer = 700
    Public G_KP_FLG As Boolean = False
    Public G_PROG_TITLE2 As String = ""
    Public G_New_OK As Boolean = False
    Public GC_ALL_VIEW As Boolean = False
    Public BitW As Integer
    Public BitH As Integer
    Public G_TX_FLG As Boolean = False
    Public G_FUSEN_FLG As Boolean = False
    Public G_FUSEN_CL As Integer = 0
    Public G_DRAG_FL As Boolean = False
    Public G_ENT_MODE As Boolean = False
    Public G_ENT_MODE2 As Boolean = False
    Public G_FREE_LINE_DN As Boolean = False
    Public G_SERCH_DN As Boolean = False
    Public G_MOVE_DN As Boolean = False
    Public G_MOVE_DN2 As Boolean = False
    Public G_FUSEN_EDIT As Integer
    Public G_SERCH_X As Single
    Public G_SERCH_Y As Single
    ''' <summary>
    ''' The same five-field group (a _DN flag, an _ID, a plain Integer and a SER X/Y pair) repeats
    ''' for LINE, YAZI, TEXT, FLINE, RECT, ELLIPSE and IMAGE. Any further element kind that follows
    ''' this scheme needs its own matching group.
    ''' </summary>
    Public G_D_LINE_DN As Boolean = False
    Public G_D_LINE_ID As Integer
    Public G_D_LINE As Integer
    Public G_SER_LINE_X As Single
    Public G_SER_LINE_Y As Single
    Public G_D_YAZI_DN As Boolean = False
    Public G_D_YAZI_ID As Integer
    Public G_D_YAZI As Integer
    Public G_SER_YAZI_X As Single
    Public G_SER_YAZI_Y As Single
    Public G_D_TEXT_DN As Boolean = False
    Public G_D_TEXT_ID As Integer
    Public G_D_TEXT As Integer
    Public G_SER_TEXT_X As Single
    Public G_SER_TEXT_Y As Single
    Public G_D_FLINE_DN As Boolean = False
    Public G_D_FLINE_ID As Integer
    Public G_D_FLINE As Integer
    Public G_SER_FLINE_X As Single
    Public G_SER_FLINE_Y As Single
    Public G_D_RECT_DN As Boolean = False
    Public G_D_RECT_ID As Integer
    Public G_D_RECT As Integer
    Public G_SER_RECT_X As Single
    Public G_SER_RECT_Y As Single
    Public G_D_ELLIPSE_DN As Boolean = False
    Public G_D_ELLIPSE_ID As Integer
    Public G_D_ELLIPSE As Integer
    Public G_SER_ELLIPSE_X As Single
    Public G_SER_ELLIPSE_Y As Single
    Public G_D_IMAGE_DN As Boolean = False
    Public G_D_IMAGE_ID As Integer
    Public G_D_IMAGE As Integer
    Public G_SER_IMAGE_X As Single
    Public G_SER_IMAGE_Y As Single
    '共通clipbord
    Public MEM_TEXT As String
    Public MEM_FONT As String = "ＭＳ ゴシック"
    ''' <summary>
    ''' MEM_COLOR has no initializer and starts at 0. Nothing in this module ties its value to
    ''' MEM_COLOR1 to MEM_COLOR3.
    ''' </summary>
    Public MEM_COLOR As Integer
    Public MEM_COLOR1 As Integer = 0
    Public MEM_COLOR2 As Integer = 0
    Public MEM_COLOR3 As Integer = 255
    Public MEM_SIZE As Single = 6.0F
    Public MEM_JUST As Integer = 1
    Public MEM_ANG As Double = 0.0
    Public MEM_KEISUU As Single = 1.0F
    ''' <summary>
    ''' MEM_RECT is a Rectangle structure, so it starts with all four fields at 0.
    ''' </summary>
    Public MEM_RECT As Rectangle
    ''' <summary>
    ''' IMG_HIRITU has no initializer and is 0 until assigned.
    ''' </summary>
    Public IMG_HIRITU As Single
    Public IMG_MUKI As Integer = 0
    '-------
    Public G_CAP_B As Boolean
    Public G_CKK As Boolean
    ''' <summary>
    ''' G_L_TEXT, and G_FONT_NAME further down, are arrays left as Nothing here. Each must be
    ''' allocated, for example with ReDim, before any element is used.
    ''' </summary>
    Public G_L_TEXT() As String
    'property
    Public G_PROP_B As Boolean 'property 表示状態
    ''' <summary>
    ''' The colour indices form two parallel sets: one box index plus three component indices for
    ''' the general colour, and the same four for the free-line colour.
    ''' </summary>
    Public G_PROP_CL_INDEX As Integer '色Ｂｏｘ index
    Public G_PROP_CL_INDEX1 As Integer '色Ｒ index
    Public G_PROP_CL_INDEX2 As Integer '色Ｇ index
    Public G_PROP_CL_INDEX3 As Integer '色Ｂ index
    Public G_PROP_CL2_INDEX As Integer '自由線色Ｂｏｘ index
    Public G_PROP_CL2_INDEX1 As Integer '自由線色Ｒ index
    Public G_PROP_CL2_INDEX2 As Integer '自由線色Ｇ index
    Public G_PROP_CL2_INDEX3 As Integer '自由線色Ｂ index
    Public G_PROP_N_FLG As Integer '塗りつぶし色のフラグ{0:無効,1:有効(_CLN1-3で指定色）}
    '
    Public G_LW_PROP As String '線の太さ
    Public G_PROP_ANG As Double
    Public G_TX_PROP_SIZE As String
    Public G_TX_PROP_FONT As String
    Public G_TX_PROP As String
    Public G_TX_PROP_JUST As Integer
    Public G_TX_PROP_HABA As Single
    Public G_LINE_PROP_TYPE As Integer '線種
    '-------
    Public BLX1 As Single
    Public BLY1 As Single
    Public BLX2 As Single
    Public BLY2 As Single
    '共通付箋参照
    Public G_FUSEN_CHECK_ID As Integer  'フュージョンカウンター
    Public G_FONT_NAME() As String 'フォント一覧
    Public G_IMG_EN_ID As Integer   'ID
    Public G_TEMP_PATH As String 'tempフォルダ
    Public G_TEMP_BOO As Boolean = False '作成済
    Public G_DDR_BOO As Boolean = False '作成済
    Public G_LOAD_FILE As Boolean = False
    Public G_LAST_FOL As String = ""
    Public G_FUSEN_SEIRETU As Integer = 0
    '---------------------------------------------------------------
    '印刷
    Public G_PRINT_BOO As Boolean = False
    Public G_PRINT_TYPE As Integer = 0
    Public G_PRINT_Y As Single = 0.0F
    Public G_PRINT_IND As Integer = 0
    Public G_KAI_i As Integer = 0
    Public G_R_NO As Integer = 1
    Public G_AN_DRAW As Boolean = False
    Public G_CYUU_PAGE_NO As Integer = 0
    Public G_CYUU_LL As Integer = 0
    Public G_CYUU_P As Integer = 0
    Public G_MENU_U_D As Boolean = False
    Public G_FUSEN_SYO As Boolean
    Public G_PRINT_ST As Integer
    Public G_PAGE_Y As Single
    Public G_PAGE_NO As Integer

    '---------------
    Public PAINT_MODE As Boolean
    Public G_GE_X1 As Single
    Public G_GE_X2 As Single
    Public G_GE_Y1 As Single
    Public G_GE_Y2 As Single
    Public G_MEMO_CT As Integer
    Public G_MEMO_PAGE As Integer
    '---------------------------
    Public G_PPD_BOO As Boolean
    Public G_FUSEN_UD_ID As Integer

    ''' <summary>
    ''' TEXT_COLOR_R, TEXT_COLOR_G and TEXT_COLOR_B start at 0, and nothing here limits the values
    ''' they can hold.
    ''' </summary>
    Public TEXT_COLOR_R As Integer
    Public TEXT_COLOR_G As Integer
    Public TEXT_COLOR_B As Integer
End Module
