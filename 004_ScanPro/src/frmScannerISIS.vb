' Scans through ZaldeRix scan drivers, with the scanner picked lazily from a profile. Setting
' Profile clears the current driver. The next read of SelectedScanner then tries the profile's
' default scanner once, and otherwise opens the selection dialog. A driver that gets chosen has
' its saved configuration state string applied. Scan either opens the driver's settings dialog,
' saving an OK result back to the profile, or runs the page loop; either way OnScanComplete is
' raised once at the end. Cross-thread calls are only reported, except in the Profile setter,
' which marshals onto the UI thread.
Imports System
Imports System.Windows.Forms

Imports ZaldeRix.PixCore
Imports ZaldeRix.PixScan
Imports ZaldeRix.PixSimpleScan
Imports ZaldeRix

''' <summary>
''' ISIS front end. Pages run through a ZaldeRix pipe and each bitmap goes to OnBitmapReady until
''' the feeder empties, a side source 2 page arrives, or the user stops.
''' </summary>
Public Class frmScannerISIS
    Inherits frmScanner

    ''' <summary>
    ''' Backing field for SelectedScanner; Scan reads it directly once the property getter has
    ''' filled it.
    ''' </summary>
    Private selectedScanDriver As ScanDriver
    Private ProfileGRP As ProfileGroup
    ''' <summary>
    ''' Makes the profile's default scanner load at most once per profile; it is reset whenever
    ''' Profile is assigned.
    ''' </summary>
    Private LoadDefaultAttempted As Boolean

    Private WithEvents simpleScan As SimpleScanner
    Private imageCounter As Integer

    Public Overrides Sub Scan()

        ' In the dialog path, completion is raised by ShowSettingsDialog's Finally, so the check
        ' at the end skips it.
        If _bShowUI Then
            ShowSettingsDialog()

        Else

            ' Reading the property may load the default scanner or open the selection dialog;
            ' cancelling leaves it Nothing.
            If Me.SelectedScanner IsNot Nothing Then

                If selectedScanDriver.ScanAhead.Support Then
                    ' ENABLE SCAN AHEAD
                    selectedScanDriver.ScanAhead.Enable = True
                    ' The driver may buffer at most 20 pages ahead of the pipe.
                    selectedScanDriver.ScanAhead.MaxPageCount = 20
                End If

                ' Tag 1293 is set to 1 only when the driver accepts it; any failure is ignored so
                ' scanning still goes ahead.
                Try
                    Dim p = SelectedScanner.GetTag(CType(1293, TagId))
                    p.Value = 1
                    selectedScanDriver.SetTag(p)
                Catch ex As Exception

                End Try

                ' The pipe connects the selected scanner to a ToPixImageDriver, and each Run call
                ' returns one PageSide.
                Dim pipe As New PipeProcess
                Dim tipd As New ToPixImageDriver
                pipe.Construct(SelectedScanner, tipd)

                Try
                    ' Declared outside the loop, so if Run throws, the side-source check below
                    ' reads the previous page. On the first page it is still Nothing, and that
                    ' check's own handler prompts.
                    Dim pageInfo As PageSide

                    Dim hpixImage As PixImage

                    ' The loop ends only through Exit While: a No answer to any prompt, an empty
                    ' feeder, or a side-source-2 page.
                    While True

                        Try

                            Try

                                If pipe Is Nothing Then
                                    If MsgBox("ScanPro Error: Pipe not created.  Continue scanning?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit While
                                Else
                                    pageInfo = pipe.Run

                                    If pageInfo Is Nothing Then
                                        ' Going on asks the pipe for the next page; the last one is not sent again.
                                        If MsgBox("ScanPro Error: Pipe returned nothing.  Continue scanning?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit While Else Continue While
                                    Else
                                        hpixImage = pageInfo.PrimaryStream
                                    End If

                                End If

                                Dim scanPhotometric As PixPhotometric
                                Try
                                    ' Reading Photometric can throw; the fallback is value 1.
                                    scanPhotometric = SelectedScanner.Photometric
                                Catch ex As Exception
                                    scanPhotometric = CType(1, PixPhotometric)
                                End Try
                                Try
                                    ' A photometric value of 0 is replaced by 1 in the bitmap
                                    ' format. For example, a scanner reporting 1 sample of 8 bits
                                    ' with photometric 0 yields ColorFormat(1, 8, 1). Any other
                                    ' value passes through unchanged.
                                    If scanPhotometric = CType(0, PixPhotometric) Then
                                        OnBitmapReady(hpixImage.GetBitmap(New ColorFormat(SelectedScanner.SamplesPerPixel,
SelectedScanner.BitsPerSample, CType(1, PixPhotometric))))
                                    Else

                                        OnBitmapReady(hpixImage.GetBitmap(New ColorFormat(SelectedScanner.SamplesPerPixel, SelectedScanner.BitsPerSample, scanPhotometric)))
                                    End If


                                Catch ex As Exception
                                    ' Answering Yes skips this page's bitmap but still runs the
                                    ' side-source check.
                                    If MsgBox("ScanPro error during GetBitmap: " & ex.Message & ".  Continue scanning?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit While
                                End Try
                            Catch ex As Exception When Not TypeOf ex Is ZaldeRix.PixCore.PixFeederEmptyException
                                ' An empty feeder goes on to the outer handler, which ends the scan.
                                If MsgBox(ex.Message & ".  Continue scanning?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit While
                            End Try

                            Try
                                ' A side-source-2 page ends the scan only after its bitmap has
                                ' been delivered.
                                If pageInfo.SideSource = CType(2, SideSource) Then Exit While
                            Catch ex As Exception
                                If MsgBox("ScanPro Error during flatbed detection: " & ex.Message & ".  Continue scanning?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit While
                            End Try

                        Catch ex As ZaldeRix.PixCore.PixFeederEmptyException
                            ' An empty feeder is the normal end of a batch and gives no prompt.
                            Exit While
                        Catch ex As Exception
                            If MsgBox("ScanPro Error during scan: " & ex.Message & ".  Continue scanning?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit While
                        End Try

                    End While

                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    ' The pipe is disposed on every way out of the loop, including an exception
                    ' shown by the handler above.
                    pipe.Dispose()
                End Try

            Else
                MessageBox.Show("No scanner selected.")

            End If
        End If


        ' The settings dialog raises completion itself.
        If Not CBool(_bShowUI) Then OnScanComplete()

    End Sub

    ''' <summary>
    ''' The dialog is modeless and owned by this form's handle. Only an OK result stores the
    ''' driver's state string in the profile, keyed by driver name. Finally raises OnScanComplete
    ''' even when the exception is rethrown.
    ''' </summary>
    Private Sub ShowSettingsDialog()
        Try

            ' This only shows a message; execution continues on the calling thread.
            If Me.InvokeRequired Then
                MsgBox("invoke required")
            End If

            Me.BringToFront()

            Dim configParam = New ConfigurationDialogParameter(Me.Handle, DialogType.Modeless)
            If Me.SelectedScanner.ShowConfigurationDialog(configParam) = System.Windows.Forms.DialogResult.OK Then
                Profile.ScannerSettings(SelectedScanner.DriverName) = SelectedScanner.Configuration.StateString
            End If
            configParam = Nothing
        Catch ex As Exception
            Throw ex
        Finally
            OnScanComplete()
        End Try

    End Sub

    ''' <summary>
    ''' The dialog lists connected scanners only. On OK the chosen driver becomes the profile's
    ''' default, the profile's scan form options are saved, and the driver's stored settings are
    ''' applied. On failure, completion is raised before rethrowing.
    ''' </summary>
    Public Overrides Sub SelectScanner()

        Try

            If Me.InvokeRequired Then
                MsgBox("invoke required")
            End If

            ScannerSelectDialog.ShowOnlyConnectedScanners = True
            Me.BringToFront()
            If (ScannerSelectDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                SelectedScanner = ScannerSelectDialog.ScanDriver

                ProfileGRP.ScanningOptions.DefaultScanner = SelectedScanner.DriverName

                ProfileGRP.SaveScanFormOptions()

                LoadScannerSettings()
            End If

        Catch ex As Exception
            OnScanComplete()
            Throw ex
        End Try

    End Sub

    Private Sub LoadScannerSettings()
        Dim driverData = ProfileGRP.ScannerSettings(SelectedScanner.DriverName)

        ' Only a non-empty saved state replaces the driver's current configuration.
        If driverData <> "" Then
            SelectedScanner.Configuration.StateString = driverData
        End If
    End Sub

    ''' <summary>
    ''' The getter retries only the selection dialog. After the default has been tried once, each
    ''' read made while no driver is set opens the dialog again.
    ''' </summary>
    Private Property SelectedScanner As ScanDriver
        Get
            If selectedScanDriver Is Nothing Then
                LoadDefaultScanner()
                If selectedScanDriver Is Nothing Then
                    SelectScanner()
                End If
            End If
            Return selectedScanDriver


        End Get
        Set(ByVal value As ScanDriver)

            selectedScanDriver = value

        End Set
    End Property

    Private Sub LoadDefaultScanner()

        If (Not LoadDefaultAttempted) And (Profile.ScanningOptions.DefaultScanner <> "") Then
            ' Set before the attempt, so a missing or failing driver is not retried until Profile
            ' changes.
            LoadDefaultAttempted = True
            Try
                Dim defaultScanner As ScanDriver
                defaultScanner = ScanDriversManager.GetDriver(Profile.ScanningOptions.DefaultScanner)
                If defaultScanner IsNot Nothing Then
                    SelectedScanner = defaultScanner
                    ' Runs after the setter, so SelectedScanner now returns the default driver
                    ' without prompting.
                    LoadScannerSettings()
                End If
            Catch ex As Exception
                MsgBox(ex.Message)

            End Try
        End If
    End Sub

    Public Property Profile As ProfileGroup
        Get
            If Me.InvokeRequired Then
                MsgBox("invoke required")
            End If

            Return ProfileGRP

        End Get
        Set(ByVal value As ProfileGroup)

            ' Off the UI thread, the setter is invoked through SetProfile, which assigns Profile
            ' again on the UI thread.
            If Me.InvokeRequired Then
                Dim d As New SetProfileCallback(AddressOf SetProfile)
                Me.Invoke(d, New Object() {value})

            Else

                ProfileGRP = value

                ' Clearing both lets the next SelectedScanner read load the new profile's default
                ' scanner.
                SelectedScanner = Nothing

                LoadDefaultAttempted = False

            End If
        End Set
    End Property

    Private Sub SetProfile(ByVal PrfGroup As ProfileGroup)
        Profile = PrfGroup
    End Sub

    Public Delegate Sub SetProfileCallback(ByVal value As ProfileGroup)

    Dim mselectDialog As Dialogs.PixSelectScannerDialog = Nothing
    ''' <summary>
    ''' Created on first use and then reused, so the same dialog instance and its settings persist
    ''' across selections.
    ''' </summary>
    Public ReadOnly Property ScannerSelectDialog As Dialogs.PixSelectScannerDialog
        Get
            If mselectDialog Is Nothing Then
                mselectDialog = New Dialogs.PixSelectScannerDialog
            End If
            Return mselectDialog
        End Get
    End Property

End Class
