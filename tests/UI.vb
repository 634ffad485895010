Imports System.Reflection

''' <summary>
''' Drives the programs' forms as a user does: shows them, presses buttons, moves the mouse on
''' coMain's canvas and answers the modal windows that a press opens.
''' </summary>
Module UI
    ''' <summary>
    ''' Shows a new form of the program and lets it load.
    ''' </summary>
    Function Start(Of T As {Form, New})() As T
        Dim f As New T
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Runs act on the next window of type T once it is shown; a modal window is answered from
    ''' inside its own message loop.
    ''' </summary>
    Sub Answer(Of T As Form)(ByVal act As Action(Of T), Optional ByVal typeName As String = Nothing)
        Dim tm As New Timer With {.Interval = 30}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms
                                    If TypeOf f Is T AndAlso f.Visible AndAlso (typeName Is Nothing OrElse f.GetType().Name = typeName) Then
                                        tm.Stop()
                                        act(CType(f, T))
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>
    ''' Closes the next message box; the returned function gives its text once it has been shown.
    ''' </summary>
    Function CloseMessage() As Func(Of String)
        Dim text As String = Nothing
        Answer(Of Form)(Sub(f)
                            text = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                            f.Close()
                        End Sub, "MessageBoxForm")
        Return Function() text
    End Function

    ''' <summary>
    ''' Pumps the message loop until cond holds or the time is up.
    ''' </summary>
    Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until cond()
            If sw.ElapsedMilliseconds > ms Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Sends a mouse event (Down, Move, Up) to a control, as the user's mouse does.
    ''' </summary>
    Sub Mouse(ByVal c As Control, ByVal what As String, ByVal p As Point, Optional ByVal b As MouseButtons = MouseButtons.Left, Optional ByVal clicks As Integer = 1)
        GetType(Control).GetMethod("OnMouse" & what, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(b, clicks, p.X, p.Y, 0)})
    End Sub

    ''' <summary>
    ''' A click: press and release at one point.
    ''' </summary>
    Sub Click(ByVal c As Control, ByVal p As Point, Optional ByVal b As MouseButtons = MouseButtons.Left)
        Mouse(c, "Down", p, b)
        Mouse(c, "Up", p, b)
    End Sub

    ''' <summary>
    ''' The canvas pixel where coMain shows the sheet point (x, y) in mm.
    ''' </summary>
    Function At(ByVal c As coMain, ByVal x As Single, ByVal y As Single) As Point
        Dim f As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Return New Point(CInt(GetType(coMain).GetMethod("m_dx", f).Invoke(c, {x})), CInt(GetType(coMain).GetMethod("m_dy", f).Invoke(c, {y})))
    End Function
End Module
