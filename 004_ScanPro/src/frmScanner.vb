' A scanner form that reports scan results through three events: a raw bitmap handle, a managed
' Bitmap and completion. SelectScanner and Scan are empty overridable hooks for derived forms. The
' Friend On* methods let other code in the assembly raise those events, and ShowUI moves its
' writes onto the form's thread.
Imports System.Drawing.Imaging
Imports ZaldeRix.Dialogs
Imports TwainLib.Twain
Public Class frmScanner

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal bShowUI As Boolean)
        MyBase.New()
        InitializeComponent()
        ' Boolean converts through its numeric value, so True becomes -1 and False becomes 0 as a
        ' ScannerUIOption.
        _bShowUI = CType(bShowUI, ScannerUIOption)

    End Sub

    Public Delegate Sub ImageReadyEventHandler(ByVal hbitmap As IntPtr)
    Public Event ImageReady As ImageReadyEventHandler

    Public Delegate Sub bitmapReadyEventHandler(ByVal bMap As Bitmap)
    Public Event bitmapReady As bitmapReadyEventHandler

    Public Delegate Sub ScanCompleteEventHandler()
    Public Event ScanComplete As ScanCompleteEventHandler


    Public Overridable Sub SelectScanner()

    End Sub
    Public Overridable Sub Scan()

    End Sub

    Public Delegate Sub SetShowUICallback(ByVal value As ScannerUIOption)
    Friend _bShowUI As ScannerUIOption
    Private Sub SetShowUI(ByVal valu As ScannerUIOption)
        ShowUI = valu
    End Sub
    Public Property ShowUI() As ScannerUIOption
        Get
            Return _bShowUI
        End Get
        Set(ByVal Value As ScannerUIOption)

            ' From another thread, Invoke blocks while SetShowUI re-enters this setter on the
            ' form's thread, where the direct assignment runs.
            If Me.InvokeRequired Then
                Dim callback As New SetShowUICallback(AddressOf SetShowUI)
                Me.Invoke(callback, New Object() {Value})
            Else
                _bShowUI = Value
            End If
        End Set
    End Property
    Friend Sub OnImageReady(ByVal hbitmap As IntPtr)
        RaiseEvent ImageReady(hbitmap)
    End Sub

    Friend Sub OnBitmapReady(ByVal bmp As Bitmap)
        RaiseEvent bitmapReady(bmp)

    End Sub
    Friend Sub OnScanComplete()
        ' The message box only flags a cross-thread call; the event still fires on the calling
        ' thread.
        If Me.InvokeRequired Then
            MsgBox("invoke required")
        End If
        RaiseEvent ScanComplete()
    End Sub
End Class
