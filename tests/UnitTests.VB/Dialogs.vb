Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Answers the program's windows as a user would: the next window that opens and fits gets the
''' action, run on the window's own thread once the window has settled (seen open on two ticks).
''' A background timer watches for it, so a window is answered also while the test thread waits
''' on another thread; it gives up after three minutes (the first SOAP call of a run
''' compiles its serializers, which can take long).
''' </summary>
Public Module Dialogs
    Private ReadOnly watchers As New List(Of Threading.Timer)

    ''' <summary>Stops every watcher still waiting, at the end of a test.</summary>
    Public Sub StopAnswering()
        SyncLock watchers
            watchers.ForEach(Sub(w) w.Dispose())
            watchers.Clear()
        End SyncLock
    End Sub

    Public Sub Answer(Of T As Form)(ByVal action As Action(Of T), Optional ByVal title As String = Nothing, Optional ByVal typeName As String = Nothing, Optional ByVal everyOne As Boolean = False, Optional ByVal fits As Func(Of T, Boolean) = Nothing)
        Dim watcher As Threading.Timer = Nothing
        Dim seen As T = Nothing
        Dim giveUp As Date = Now.AddSeconds(180)
        watcher = New Threading.Timer(Sub()
                                          If Now > giveUp Then watcher.Dispose()
                                          Dim window As T = Nothing
                                          Try
                                              window = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible AndAlso (title Is Nothing OrElse f.Text = title) AndAlso (typeName Is Nothing OrElse f.GetType.Name = typeName) AndAlso (fits Is Nothing OrElse fits(f)))
                                          Catch ex As InvalidOperationException
                                              Return ' the list of windows changed while it was read
                                          End Try
                                          If window Is Nothing OrElse window IsNot seen Then
                                              seen = window
                                              Return
                                          End If
                                          If Not everyOne Then watcher.Dispose()
                                          seen = Nothing
                                          window.BeginInvoke(action, window)
                                      End Sub, Nothing, 150, 150)
        SyncLock watchers
            watchers.Add(watcher)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Answers the next message box that has a button of that text with it (every one, with
    ''' everyOne; only while whileTrue holds, when given), running answered first.
    ''' </summary>
    Public Sub AnswerMessage(ByVal button As String, Optional ByVal answered As Action = Nothing, Optional ByVal everyOne As Boolean = False, Optional ByVal whileTrue As Func(Of Boolean) = Nothing)
        Answer(Of Form)(Sub(box)
                            If answered IsNot Nothing Then answered()
                            Named(Of Button)(box, button).PerformClick()
                        End Sub, Nothing, "MessageBoxForm", everyOne, fits:=Function(box) (whileTrue Is Nothing OrElse whileTrue()) AndAlso AllControls(box).OfType(Of Button).Any(Function(b) b.Text.Replace("&", "") = button))
    End Sub

    ''' <summary>A control of a window by its name or its text; with no name, the first of its type.</summary>
    Public Function Named(Of C As Control)(ByVal window As Control, Optional ByVal name As String = Nothing) As C
        If name Is Nothing Then Return AllControls(window).OfType(Of C).First
        Return window.Controls.Find(name, True).OfType(Of C).Concat(AllControls(window).OfType(Of C).Where(Function(b) b.Text.Replace("&", "") = name)).First
    End Function

    Private Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function
End Module
