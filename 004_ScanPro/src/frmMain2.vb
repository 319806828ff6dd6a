Imports System.IO
Imports BatchManagement
Imports DMCore
Imports ExportLib

''' <summary>
''' The main window: lists the batches with their state and opens the program's screens on them.
''' New batches come from a local profile, or from the server's applications when the transfer
''' target is a server address; ready batches go to the server or, when the target is a folder, are
''' exported to it.
''' </summary>
Public Class frmMain2
    Inherits Form

    Public BatchManager As BatchManager
    Public lvBatches As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}
    Public prgTransfer As New ToolStripProgressBar
    Private ReadOnly tsCommands As New ToolStrip
    Private ReadOnly ssStatus As New StatusStrip
    Private oTransferManager As ITransferManager

    Public Sub New()
        Text = Application.ProductName
        ClientSize = New Size(760, 420)
        lvBatches.SmallImageList = New ImageList
        lvBatches.SmallImageList.Images.Add("Warning", My.Resources.StatusWarning)
        lvBatches.SmallImageList.Images.Add("RWarning", My.Resources.StatusRWarning)
        lvBatches.SmallImageList.Images.Add("OK", My.Resources.StatusOK)
        For Each column As String In {"Batch", "Created", "Ready", "Transferred", "Workstation"}
            lvBatches.Columns.Add(column, If(column = "Batch", 220, 130))
        Next
        AddCommand("New batch", My.Resources.glyphicons_433_plus, AddressOf NewBatch)
        AddCommand("Open batch", My.Resources.glyphicons_145_folder_open, Sub() OpenBatch(SelectedBatch))
        AddCommand("Delete batch", My.Resources.glyphicons_17_bin, AddressOf DeleteBatch)
        AddCommand("Purge", My.Resources.glyphicons_193_remove_sign, AddressOf Purge)
        AddCommand("Transfer", My.Resources.glyphicons_748_synchronization, AddressOf TransferReadyBatches)
        AddCommand("Profiles", My.Resources.glyphicons_72_book, Sub() ShowScreen(New frmProfileEditor))
        AddCommand("Settings", My.Resources.glyphicons_83_roundabout, AddressOf ShowSettings)
        AddCommand("Select scanner", My.Resources.isis_logo, AddressOf SelectScanner)
        AddCommand("Scanner settings", My.Resources.glyphicons_174_play, AddressOf ScannerSettings)
        AddCommand("Barcode sheets", My.Resources.ReceiptThumb, Sub() ShowScreen(New frmBarcodeGenerator))
        AddCommand("About", My.Resources.glyphicons_194_ok_sign, Sub() ShowScreen(New frmAbout))
        AddCommand("Exit", My.Resources.glyphicons_389_exit, AddressOf Close)
        ssStatus.Items.Add(prgTransfer)
        Controls.AddRange({lvBatches, tsCommands, ssStatus})
        AddHandler lvBatches.ItemActivate, Sub() OpenBatch(SelectedBatch)
    End Sub

    Private Sub AddCommand(ByVal caption As String, ByVal image As Image, ByVal command As Action)
        tsCommands.Items.Add(New ToolStripButton(caption, image, Sub() RunCommand(command)) With {.Name = caption})
    End Sub

    Private Sub RunCommand(ByVal command As Action)
        Try
            command()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmMain2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        gSettings.ReadSettings()
        ExportLib.Profile.basepath = gSettings.DoctypeDefinitionsFolder
        BatchManager = New BatchManager(gSettings.BatchPath, gSettings.PurgeWaitDays)
        BatchManager.Load()
        StartScannerForm()
        RefreshBatches()
    End Sub

    ''' <summary>
    ''' The scanner form the scan window hands its work to (Invoke, BeginInvoke). It runs on this
    ''' window's thread: Mono's X11 driver loses the expose events that scrolling waits for when a
    ''' second thread runs a message loop, and the window then hangs.
    ''' </summary>
    Private Sub StartScannerForm()
        If gSettings.DriverType = "TWAIN" Then
            gScannerForm = New frmScannerTwain
        Else
            gScannerForm = New frmScannerISIS
        End If
        gScannerForm.Show()
    End Sub

    Private Sub frmMain2_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        gScannerForm.Close()
        gScannerForm = Nothing
    End Sub

    ''' <summary>Lists the batches of every stage with the image of their state.</summary>
    Public Sub RefreshBatches()
        lvBatches.Items.Clear()
        For Each stage In {New With {.Type = BatchManager.FetchType.index, .Image = "Warning"},
                           New With {.Type = BatchManager.FetchType.transfer, .Image = "RWarning"},
                           New With {.Type = BatchManager.FetchType.verify, .Image = "OK"}}
            For Each batch As BatchData In BatchManager.GetBatches(stage.Type)
                For Each row As DataRow In BatchManager.dsBatchManData.batch.Rows
                    If row("GUID").ToString = batch.GUID Then
                        Dim item As ListViewItem = lvBatches.Items.Add(batch.GUID, row("Description").ToString, stage.Image)
                        item.Tag = batch.GUID
                        item.SubItems.AddRange({row("createdate").ToString, row("ScanDate").ToString, row("transferdate").ToString, row("workstation").ToString})
                    End If
                Next
            Next
        Next
    End Sub

    Private ReadOnly Property SelectedBatch() As BatchData
        Get
            If lvBatches.SelectedItems.Count = 0 Then Return Nothing
            Return BatchManager.GetBatchData(lvBatches.SelectedItems(0).Tag)
        End Get
    End Property

    Private ReadOnly Property TransferToServer() As Boolean
        Get
            Return gSettings.BatchTransferURL.ToLower.EndsWith(".asmx")
        End Get
    End Property

    ''' <summary>The server's transfer manager, logged in once.</summary>
    Private Function ServerTransferManager() As ITransferManager
        If oTransferManager Is Nothing OrElse oTransferManager.WebServiceURL <> gSettings.BatchTransferURL Then
            oTransferManager = TransferManFactory.GetTransferManager(gSettings.BatchTransferURL)
            AddHandler oTransferManager.ProgressMade, Sub(percent) prgTransfer.Value = CInt(percent * 100)
            oTransferManager.AuthenticateUser()
        End If
        Return oTransferManager
    End Function

    ''' <summary>
    ''' A new batch from a local profile, or from a server application when the transfer target is a
    ''' server; it is checked in and opened.
    ''' </summary>
    Public Sub NewBatch()
        Dim definition As DataSet
        If TransferToServer Then
            Dim manager As ITransferManager = ServerTransferManager()
            If Not manager.Initialize() Then Exit Sub
            Dim chooser As New frmSelectDoctype(manager.GetApplications().Tables("Application"))
            chooser.ShowDialog()
            If chooser.SelectedApplication = "" Or chooser.SelectedApplication = "0" Then Exit Sub
            definition = manager.NewBatchDataSet(chooser.SelectedApplication)
        Else
            Dim profiles As New DataTable
            profiles.Columns.Add("da_app_title")
            profiles.Columns.Add("da_app_name")
            For Each folder As String In Directory.GetDirectories(gSettings.DoctypeDefinitionsFolder)
                Dim id As Guid
                If Guid.TryParse(Path.GetFileName(folder), id) AndAlso Not Path.GetFileName(folder).StartsWith("00000000-0000-0000-") Then
                    profiles.Rows.Add(New ProfileGroup(id).ProfileName, id.ToString)
                End If
            Next
            If profiles.Rows.Count = 0 Then
                MessageBox.Show("There is no profile yet: make one with Profiles.")
                Exit Sub
            End If
            Dim chooser As New frmSelectApplication(profiles)
            chooser.ShowDialog()
            If chooser.SelectedApplication = "" Or chooser.SelectedApplication = "0" Then Exit Sub
            definition = New ProfileGroup(Guid.Parse(chooser.SelectedApplication)).GetBatchBase()
        End If
        Dim batch As New BatchData(definition, gSettings.BatchPath)
        BatchManager.CheckIN(batch)
        RefreshBatches()
        OpenBatch(batch)
    End Sub

    ''' <summary>Opens the scan window on a batch and checks the batch in again when it closes.</summary>
    Public Sub OpenBatch(ByVal batch As BatchData)
        If batch Is Nothing Then Exit Sub
        Dim axTransferManager As TransferManagerAXWeb = Nothing
        If TransferToServer Then axTransferManager = ServerTransferManager()
        Using scanWindow As New frmScan2(batch, axTransferManager)
            scanWindow.ShowDialog()
        End Using
        BatchManager.CheckIN(batch)
        RefreshBatches()
    End Sub

    Public Sub DeleteBatch()
        If lvBatches.SelectedItems.Count = 0 Then Exit Sub
        If MessageBox.Show("Delete batch " & lvBatches.SelectedItems(0).Text & "?", Text, MessageBoxButtons.YesNo) = DialogResult.Yes Then
            BatchManager.DeleteBatch(lvBatches.SelectedItems(0).Tag)
            RefreshBatches()
        End If
    End Sub

    Public Sub Purge()
        BatchManager.Purge()
        RefreshBatches()
    End Sub

    ''' <summary>
    ''' Sends every ready batch to the server, or exports it as its profile says when the target is
    ''' a folder, and checks each one in after.
    ''' </summary>
    Public Sub TransferReadyBatches()
        For Each ready As BatchData In BatchManager.GetBatches(BatchManager.FetchType.transfer)
            Dim batch As BatchData = BatchManager.GetBatchData(ready.GUID)
            If TransferToServer Then
                ServerTransferManager().TransferBatch(batch)
            Else
                DirectExport.ExportBatch(batch, New ProfileGroup(Guid.Parse(batch.ProfileID)).ExportDef)
            End If
            BatchManager.CheckIN(batch)
        Next
        prgTransfer.Value = 0
        RefreshBatches()
    End Sub

    Private Sub ShowScreen(ByVal screen As Form)
        Using screen
            screen.ShowDialog()
        End Using
    End Sub

    Public Sub ShowSettings()
        Using settings As New frmSettings
            AddHandler settings.SettingsChanged, Sub()
                                                     gSettings.BatchTransferURL = settings.txtWebService.Text
                                                     gSettings.SaveSettings()
                                                 End Sub
            settings.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The ISIS scanner keeps its choice and settings in a profile: it is given the selected
    ''' batch's. False when there is none to give.
    ''' </summary>
    Private Function GiveScannerTheSelectedProfile() As Boolean
        If TypeOf gScannerForm Is frmScannerISIS Then
            If SelectedBatch Is Nothing Then
                MessageBox.Show("Select a batch: the scanner is kept with its profile.")
                Return False
            End If
            DirectCast(gScannerForm, frmScannerISIS).Profile = New ProfileGroup(Guid.Parse(SelectedBatch.ProfileID))
        End If
        Return True
    End Function

    Public Sub SelectScanner()
        If Not GiveScannerTheSelectedProfile() Then Exit Sub
        gScannerForm.Invoke(New MethodInvoker(AddressOf gScannerForm.SelectScanner))
    End Sub

    Public Sub ScannerSettings()
        If Not GiveScannerTheSelectedProfile() Then Exit Sub
        gScannerForm.ShowUI = TwainLib.Twain.ScannerUIOption.UIEnabled
        gScannerForm.Invoke(New MethodInvoker(AddressOf gScannerForm.Scan))
        gScannerForm.ShowUI = TwainLib.Twain.ScannerUIOption.UIDisabled
    End Sub
End Class
