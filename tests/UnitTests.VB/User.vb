Imports System.Windows.Forms

''' <summary>
''' Drives the program's windows through the X display the tests run on, as a user does: the
''' mouse clicks and the keys go through xdotool to the X server, and the program takes them from
''' there (focus moves, validation, key handling), while this thread handles its messages.
''' </summary>
Public Module User
    Private Sub Xdotool(ByVal arguments As String)
        Using run As Process = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False})
            run.WaitForExit()
        End Using
        Settle()
    End Sub

    ''' <summary>Handles the window's messages for a while, as its message loop would.</summary>
    Public Sub Settle(Optional ByVal milliseconds As Integer = 400)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop Until Now > until
    End Sub

    ''' <summary>Clicks a control, in its middle or at the point given in it.</summary>
    Public Sub ClickOn(ByVal target As Control, Optional ByVal at As Point? = Nothing)
        Dim p As Point = target.PointToScreen(If(at, New Point(target.Width \ 2, target.Height \ 2)))
        ' Not --sync: it waits for the pointer to move, which never happens when it is there already.
        Xdotool("mousemove " & p.X & " " & p.Y & " click 1")
    End Sub

    ''' <summary>Clicks a box and types text in place of what it held.</summary>
    Public Sub TypeInto(ByVal box As Control, ByVal text As String)
        ClickOn(box)
        PressKeys("End shift+Home BackSpace")
        TypeText(text)
    End Sub

    Public Sub TypeText(ByVal text As String)
        Xdotool("type --delay 30 -- '" & text.Replace("'", "'\''") & "'")
    End Sub

    ''' <summary>Presses keys by their X names (Tab, Return, ctrl+a), one after another.</summary>
    Public Sub PressKeys(ByVal names As String)
        Xdotool("key --delay 60 " & names)
    End Sub
End Module
