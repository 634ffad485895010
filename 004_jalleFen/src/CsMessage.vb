' Sends a text string to another window with the Windows WM_COPYDATA message, using user32
' functions declared through P/Invoke. SET_MESSAGE fills a COPYDATASTRUCT with the string and its
' byte count, then passes it by reference to the SendMessage overload that takes the structure.
Option Explicit On
Imports System.Runtime.InteropServices

Public Class CsMessage


    ''' <summary>
    ''' The layout is sequential so the fields keep the native COPYDATASTRUCT order. No CharSet is
    ''' given, so lpData is marshalled as an ANSI string pointer.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure COPYDATASTRUCT
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As String
    End Structure

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function FindWindow(lpClassName As String, lpWindowName As String) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Shared Function SendMessage(hWnd As IntPtr, wMsg As Integer, wParam As Integer, lParam As Integer) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Shared Function SendMessage(hWnd As IntPtr, wMsg As Integer, wParam As Integer, ByRef lParam As COPYDATASTRUCT) As Integer
    End Function


    Public Const WM_COPYDATA As Integer = 74
    Public Const WM_USER As Integer = &H400&


    '*************************************************************************************************
    ''' --------------------------------------------------------------------------
    ''' <summary>
    ''' メッセージの送信
    ''' </summary>
    ''' <param name="hWnd">送信先ウインドウのハンドル</param>
    ''' <param name="MSG">送信するメッセージ</param>
    ''' --------------------------------------------------------------------------
    Public Function SET_MESSAGE(ByVal hWnd As Integer, ByVal MSG As String) As Boolean
        Dim GP As Integer
        Dim R_ As Integer

        ' GP counts bytes in the system default encoding, not characters, to match the ANSI
        ' marshalling of lpData. cbData adds one byte for the terminating null, so "abc" gives GP
        ' 3 and cbData 4.
        GP = System.Text.Encoding.Default.GetBytes(MSG).Length
        Dim COPY_DATA As New COPYDATASTRUCT
        COPY_DATA.dwData = IntPtr.Zero
        COPY_DATA.lpData = MSG
        COPY_DATA.cbData = GP + 1
        R_ = SendMessage(hWnd, WM_COPYDATA, 0, COPY_DATA)
        ' SendMessage returns whatever the receiving window procedure returns for WM_COPYDATA, so
        ' a zero result maps to False.
        If R_ = 0 Then
            SET_MESSAGE = False
        Else
            SET_MESSAGE = True
        End If

    End Function
    '*************************************************************************************************
End Class
