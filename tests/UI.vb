Imports System.Reflection

''' <summary>
''' Drives the programs' forms as a user does: shows them, presses buttons, moves the mouse on
''' coMain's canvas and answers the modal windows that a press opens.
''' </summary>
Module UI
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' The value of a private field of o, where a window keeps what a user sees but no member gives.
    ''' </summary>
    Private Function Field(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, Hidden).GetValue(o)
    End Function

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
    ''' Runs act on the next window of type T once it is shown and ready says it can be answered; a modal
    ''' window is answered from inside its own message loop. If the answer fails, or the window is not
    ''' ready within 10 s, the window is closed and the exception ends that loop, and so reaches the test.
    ''' </summary>
    Sub Answer(Of T As Form)(ByVal act As Action(Of T), Optional ByVal typeName As String = Nothing, Optional ByVal ready As Func(Of T, Boolean) = Nothing)
        Dim tm As New Timer With {.Interval = 30}
        Dim waited As Stopwatch = Stopwatch.StartNew()
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms
                                    If TypeOf f Is T AndAlso f.Visible AndAlso (typeName Is Nothing OrElse f.GetType().Name = typeName) Then
                                        Try
                                            If ready IsNot Nothing AndAlso Not ready(CType(f, T)) Then
                                                If waited.ElapsedMilliseconds < 10000 Then Return
                                                Throw New TimeoutException(f.Text & " was not ready to be answered")
                                            End If
                                            tm.Stop()
                                            act(CType(f, T))
                                        Catch
                                            tm.Stop()
                                            f.Close()
                                            Throw
                                        End Try
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>
    ''' Answers the next file dialog with path, typed into its name box, and Open. Mono's dialog draws the
    ''' pictures of its folder from another thread, which holds a lock while it waits for this one, and
    ''' closing the dialog takes that lock: the dialog is answered once its folder is listed and the lock
    ''' is free, and the lock is held until the dialog is answered or closed.
    ''' </summary>
    Sub OpenFile(ByVal path As String)
        Dim gate As Object = Nothing
        Answer(Of Form)(Sub(d)
                            Try
                                d.Controls.OfType(Of ComboBox)().Single(Function(x) x.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                                d.Controls.OfType(Of Button)().Single(Function(x) x.Text = "Open").PerformClick()
                            Catch
                                d.Close()
                                Throw
                            Finally
                                Threading.Monitor.Exit(gate)
                            End Try
                        End Sub, "DialogForm",
                        Function(d)
                            Dim view As Control = d.Controls.OfType(Of ListView)().Single()
                            Dim maker As Object = Field(view, "thumbCreator")
                            If maker Is Nothing Then Return False
                            gate = Field(maker, "lockobject")
                            Return Threading.Monitor.TryEnter(gate)
                        End Function)
    End Sub

    ''' <summary>
    ''' Closes the next message box; the returned function gives its text once it has been shown.
    ''' </summary>
    Function CloseMessage() As Func(Of String)
        Dim text As String = Nothing
        Answer(Of Form)(Sub(f)
                            text = CStr(Field(f, "msgbox_text"))
                            f.Close()
                        End Sub, "MessageBoxForm")
        Return Function() text
    End Function

    ''' <summary>
    ''' Runs a command of c, then answers each of its waits for the mouse with the next action, as
    ''' a user does once the command asks for a point.
    ''' </summary>
    Sub Steps(ByVal c As coMain, ByVal run As Action, ByVal ParamArray acts() As Action)
        Dim i As Integer = 0
        Dim tm As New Timer With {.Interval = 20}
        AddHandler tm.Tick, Sub()
                                If i >= acts.Length Then tm.Stop() : Return
                                If CInt(Field(c, "OP_GET")) <> -1 Then Return
                                i += 1
                                acts(i - 1)()
                            End Sub
        tm.Start()
        run()
        WaitFor(Function() i >= acts.Length AndAlso CInt(Field(c, "OP_GET")) <> -1 AndAlso Not c.Timer1.Enabled)
    End Sub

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
    ''' Raises an event of a control through its own On... method, as the user's input does.
    ''' </summary>
    Sub Raise(ByVal c As Control, ByVal onMethod As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(onMethod, Hidden).Invoke(c, {e})
    End Sub

    ''' <summary>
    ''' Sends a mouse event (Down, Move, Up) to a control, as the user's mouse does.
    ''' </summary>
    Sub Mouse(ByVal c As Control, ByVal what As String, ByVal p As Point, Optional ByVal b As MouseButtons = MouseButtons.Left, Optional ByVal clicks As Integer = 1)
        Raise(c, "OnMouse" & what, New MouseEventArgs(b, clicks, p.X, p.Y, 0))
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
        Return New Point(CInt(GetType(coMain).GetMethod("m_dx", Hidden).Invoke(c, {x})), CInt(GetType(coMain).GetMethod("m_dy", Hidden).Invoke(c, {y})))
    End Function

    ''' <summary>
    ''' The shapes on c's sheet, as a host program reads them.
    ''' </summary>
    Function Shapes(ByVal c As coMain) As List(Of coMain.ENTITY)
        Dim l As List(Of coMain.ENTITY) = Nothing
        c.GET_ENTITY(l)
        Return If(l, New List(Of coMain.ENTITY))
    End Function
End Module
