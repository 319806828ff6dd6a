Imports System.IO
Imports System.Windows.Forms
Imports BatchManagement
Imports DMCore
Imports ExportLib
Imports Microsoft.Win32
Imports ScanPro

''' <summary>
''' The main window's commands, run as the program runs them, with its own settings (kept in the
''' registry under the product name) pointing at a batch folder of the test's.
''' </summary>
Partial Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' New for each test, so each test's main window lists only the batches that test stores.
    ''' </summary>
    Private batchPath As String = NewFolder()
    ''' <summary>
    ''' Every window OpenMainWindow opens, so that Dispose can close any that a failing test left
    ''' open.
    ''' </summary>
    Private ReadOnly windows As New List(Of frmMain2)

    ''' <summary>Leaves no window or watcher behind, also when a test fails.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Watchers are stopped before the windows close, so no leftover answer acts on a dialog
        ' that closing opens, or on a later test's windows.
        StopAnswering()
        For Each window As frmMain2 In windows
            ' Windows the test already closed are skipped.
            If Not window.IsDisposed Then window.Close()
        Next
    End Sub

    ''' <summary>The program's settings key: its product name.</summary>
    Private Shared ReadOnly SettingsKey As String = "Software\" & GetType(frmMain2).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyProductAttribute), False).Cast(Of Reflection.AssemblyProductAttribute).First.Product

    ''' <summary>Stores the settings the main window reads when it opens.</summary>
    Public Shared Sub StoreSettings(ByVal batchPath As String, ByVal target As String, Optional ByVal driver As String = "ISIS")
        ' CreateSubKey opens the key, creating it on a first run.
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(SettingsKey)
        ' RequireIndexes is stored as True so that the settings test can check it survives a save.
        ' PurgeWaitDays of 5 is the wait the purge test measures against: 9 days old goes, today
        ' stays.
        Dim values As New Dictionary(Of String, String) From {{"BatchPath", batchPath}, {"BatchTransferURL", target}, {"PurgeWaitDays", "5"}, {"DriverType", driver}, {"RequireIndexes", "True"}}
        ' Mono's registry tells names apart by case, and the program spells some as it added them
        ' ("BatchTransferUrl"): every spelling of a name is dropped first.
        For Each name As String In key.GetValueNames.Where(Function(n) values.Keys.Contains(n, StringComparer.OrdinalIgnoreCase))
            key.DeleteValue(name)
        Next
        For Each setting In values
            key.SetValue(setting.Key, setting.Value)
        Next
        ' Flushed so that a window created right after reads these values.
        key.Flush()
    End Sub

    ''' <summary>
    ''' A stored setting. Keys are left open here: closing a handle of the key the program holds
    ''' open makes Mono's registry drop the program's unsaved changes.
    ''' </summary>
    Public Shared Function StoredSetting(ByVal name As String) As String
        ' The key must already exist, as StoreSettings makes it. GetValue returns Nothing for a
        ' name that is not stored.
        Return Registry.CurrentUser.OpenSubKey(SettingsKey).GetValue(name)
    End Function

    ''' <summary>A local profile with the fields given, as the profile editor saves one.</summary>
    Public Shared Function NewProfile(ParamArray fieldNames() As String) As ProfileGroup
        ' Profiles are saved in the folder the program's Settings name, which is where the main
        ' window and its editor look for them.
        ExportLib.Profile.basepath = New Settings().DoctypeDefinitionsFolder
        Dim profile As New ProfileGroup
        profile.AppDef = NewDefinition("0", fieldNames)
        ' The first eight characters of the profile's GUID keep names apart between profiles
        ' sharing the folder.
        profile.ProfileName = "Receipts " & profile.ProfileID.ToString.Substring(0, 8)
        profile.SaveAppDef()
        Return profile
    End Function

    ''' <summary>
    ''' The default target is a folder path, so transfers from this window export rather than go to
    ''' the server.
    ''' </summary>
    Private Function OpenMainWindow(Optional ByVal target As String = "C:\export\", Optional ByVal driver As String = "ISIS") As frmMain2
        StoreSettings(batchPath, target, driver)
        Dim window As New frmMain2
        windows.Add(window)
        ' Show rather than ShowDialog, so this thread keeps running and can drive the window
        ' directly.
        window.Show()
        Return window
    End Function

    ''' <summary>Clicks the toolbar button of the command.</summary>
    Public Shared Sub Command(ByVal window As frmMain2, ByVal name As String)
        ' Items are found by name. PerformClick runs the command on this thread, so any modal
        ' dialog it opens must already be awaited by a watcher from Dialogs.
        window.Controls.OfType(Of ToolStrip).First.Items(name).PerformClick()
    End Sub

    Private Function Batches(ByVal window As frmMain2) As Dictionary(Of String, String)
        ' Maps each batch's GUID to its icon key. The icon is how the list shows a batch's state.
        Return window.lvBatches.Items.Cast(Of ListViewItem).ToDictionary(Function(i) i.Name, Function(i) i.ImageKey)
    End Function

    ''' <summary>
    ''' Each call makes a new profile with one Receipt field. scanned sets ScanDate and transferred
    ''' sets the transfer date; the icons checked in ListsTheBatchesWithTheirStateAndExits follow
    ''' from these two.
    ''' </summary>
    Private Function StoredBatch(Optional ByVal scanned As Boolean = False, Optional ByVal transferred As Date? = Nothing, Optional ByVal pages As Integer = 1) As BatchData
        Dim manager As New BatchManager(batchPath, 5)
        manager.Load()
        Dim batch As New BatchData(NewProfile("Receipt").GetBatchBase(), batchPath)
        Dim doc As BatchDocument = batch.CreateNewDocument()
        doc("Receipt") = "R-1"
        For i As Integer = 1 To pages
            doc.AddPageFile(PageFile(80, ".jpg"))
        Next
        If scanned Then batch.BatchLevelDataRow("ScanDate") = Now
        ' The column is spelled transferdate here and TransferDate elsewhere. DataRow lookup by
        ' column name falls back to a case-insensitive match.
        If transferred.HasValue Then batch.BatchLevelDataRow("transferdate") = transferred.Value
        batch.Save()
        ' Checked in so that the main window lists the batch when it opens.
        manager.CheckIN(batch)
        Return batch
    End Function

    <Fact>
    Public Sub ListsTheBatchesWithTheirStateAndExits()
        Dim fresh As BatchData = StoredBatch()
        Dim ready As BatchData = StoredBatch(scanned:=True)
        Dim sent As BatchData = StoredBatch(scanned:=True, transferred:=Now)
        Dim window As frmMain2 = OpenMainWindow()
        ' A batch with neither date shows Warning, a scanned one RWarning, and a scanned and
        ' transferred one OK.
        Assert.Equal(New Dictionary(Of String, String) From {{fresh.GUID, "Warning"}, {ready.GUID, "RWarning"}, {sent.GUID, "OK"}}, Batches(window))
        Command(window, "Exit")
        ' Exit closes and disposes the window.
        Assert.True(window.IsDisposed)
    End Sub

    ''' <summary>Picks an entry of the chooser dialog (frmSelectApplication, frmSelectDoctype).</summary>
    Public Shared Sub AnswerChooser(Of T As Form)(ByVal value As String)
        Answer(Of T)(Sub(chooser)
                         ' Both chooser dialogs name their list lstApplications. SelectedValue is
                         ' matched against the list's values: a profile ID here, and an
                         ' application ID for the server.
                         Named(Of ListBox)(chooser, "lstApplications").SelectedValue = value
                         Named(Of Button)(chooser, "cmdSelect").PerformClick()
                     End Sub)
    End Sub

    <Fact>
    Public Sub NewBatchFromALocalProfileIsCheckedInAndOpened()
        Dim profile As ProfileGroup = NewProfile("Receipt", "Amount")
        Dim window As frmMain2 = OpenMainWindow()
        Dim opened As String = Nothing
        ' Both answers are set before New batch. The command opens the chooser, then the scan
        ' window, and returns only after they close, so opened is filled before the assertion.
        AnswerChooser(Of frmSelectApplication)(profile.ProfileID.ToString)
        Answer(Of frmScan2)(Sub(scan)
                                opened = scan.Text
                                scan.Close()
                            End Sub)
        Command(window, "New batch")
        ' The scan window's title is a fixed prefix joined with the profile name.
        Assert.Equal("Batch Scanner - " & profile.ProfileName, opened)
        Dim item As ListViewItem = window.lvBatches.Items.Cast(Of ListViewItem).Single
        Assert.Equal(profile.ProfileName, item.Text)
        Assert.Equal("Warning", item.ImageKey)
        Dim batch As BatchData = window.BatchManager.GetBatchData(item.Name)
        Assert.Equal(profile.ProfileID.ToString, batch.ProfileID)
        ' The new batch carries the profile's field definitions, in order.
        Assert.Equal({"Receipt", "Amount"}, batch.BatchDataset.Tables("ApplicationDefinition").Rows.Cast(Of DataRow).Select(Function(r) r("FieldName").ToString))
        window.Close()
    End Sub

    ''' <summary>
    ''' The New batch command when the target is the server: logs in, picks the invoices application
    ''' and closes the scan window it opens; answers the batch made.
    ''' </summary>
    Private Shared Function NewServerBatch(ByVal window As frmMain2) As BatchData
        ' everyOne, since one command can show the login dialog more than once.
        DocServerTests.AnswerLogin("scan2026", everyOne:=True)
        ' Application ID 1 is the invoices application the server lists.
        AnswerChooser(Of frmSelectDoctype)("1")
        Answer(Of frmScan2)(Sub(scan) scan.Close())
        Command(window, "New batch")
        ' The test's batch folder starts empty, so the only listed item is the batch just made.
        Return window.BatchManager.GetBatchData(window.lvBatches.Items(0).Name)
    End Function

    <Fact>
    Public Sub NewBatchFromAServerApplicationWhenTheTargetIsTheServer()
        Dim window As frmMain2 = OpenMainWindow(DocServerTests.ServerUrl)
        Dim batch As BatchData = NewServerBatch(window)
        Assert.Equal("1", batch.ApplicationID)
        Assert.Equal("INVOICES", window.lvBatches.Items(0).Text)
        window.Close()
    End Sub

    <Fact>
    Public Sub OpenedBatchClosedAsReadyIsCheckedInForTransfer()
        Dim stored As BatchData = StoredBatch()
        Dim window As frmMain2 = OpenMainWindow()
        ' Selecting the list item chooses the batch the command acts on.
        window.lvBatches.Items(stored.GUID).Selected = True
        Dim documents As Integer
        Answer(Of frmScan2)(Sub(scan)
                                documents = Named(Of TreeView)(scan, "tvDocuments").Nodes.Count
                                ' The message answer is set up inside the scan window's answer, so
                                ' it starts watching only once that window is open. Yes to the
                                ' question asked on closing checks the batch in as ready, hence
                                ' RWarning.
                                AnswerMessage("Yes")
                                scan.Close()
                            End Sub)
        Command(window, "Open batch")
        ' The stored batch has one document, so the scan window's tree shows one node.
        Assert.Equal(1, documents)
        Assert.Equal("RWarning", window.lvBatches.Items(stored.GUID).ImageKey)
        window.Close()
    End Sub

    <Fact>
    Public Sub DeleteAsksAndRemovesTheBatch()
        Dim stored As BatchData = StoredBatch()
        Dim window As frmMain2 = OpenMainWindow()
        window.lvBatches.Items(stored.GUID).Selected = True
        ' The confirmation is answered before Delete batch, which asks it and waits.
        AnswerMessage("Yes")
        Command(window, "Delete batch")
        Assert.Empty(window.lvBatches.Items)
        ' The batch's folder is removed from disk, not only from the list.
        Assert.False(Directory.Exists(stored.Path))
        window.Close()
    End Sub

    <Fact>
    Public Sub PurgeRemovesBatchesTransferredBeforeTheWait()
        ' Nine days ago is past the five-day wait stored in the settings, so only this batch is
        ' purged.
        Dim old As BatchData = StoredBatch(scanned:=True, transferred:=Now.AddDays(-9))
        Dim recent As BatchData = StoredBatch(scanned:=True, transferred:=Now)
        Dim window As frmMain2 = OpenMainWindow()
        Command(window, "Purge")
        Assert.Equal({recent.GUID}, window.lvBatches.Items.Cast(Of ListViewItem).Select(Function(i) i.Name))
        window.Close()
    End Sub

    <Fact>
    Public Sub TransferExportsReadyBatchesWhenTheTargetIsAFolder()
        Dim ready As BatchData = StoredBatch(scanned:=True)
        Dim export As String = NewFolder()
        ' The export folder is set on the batch's own profile, since exporting to a folder takes
        ' each batch's export options from its profile.
        Dim profile As New ProfileGroup(Guid.Parse(ready.ProfileID))
        profile.ExportDef = New ExportOptions With {.ImageDestinationPath = export, .ExportFile = "txt"}
        profile.SaveExportOptions()
        Dim window As frmMain2 = OpenMainWindow()
        Command(window, "Transfer")
        ' One page written as TIFF, with its txt data file beside it.
        Assert.Equal({"00000001.tif", "00000001.txt"}, Directory.GetFiles(export).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.Equal("OK", window.lvBatches.Items(ready.GUID).ImageKey)
        window.Close()
    End Sub

    ''' <summary>A server batch of one indexed document with a page, ready for transfer.</summary>
    Private Shared Function ReadyServerBatch(ByVal window As frmMain2) As BatchData
        Dim batch As BatchData = NewServerBatch(window)
        ' The document is added after NewServerBatch, so its field names come from the server's
        ' invoice definition.
        Dim doc As BatchDocument = batch.CreateNewDocument()
        doc("Invoice Number") = "INV-55"
        doc.AddPageFile(PageFile(20))
        batch.BatchLevelDataRow("ScanDate") = Now
        batch.Save()
        ' Checked in again after the changes, so the window knows the batch as ready.
        window.BatchManager.CheckIN(batch)
        Return batch
    End Function

    <Fact>
    Public Sub TransferSendsReadyBatchesToTheServerWithProgress()
        Dim window As frmMain2 = OpenMainWindow(DocServerTests.ServerUrl)
        Dim batch As BatchData = ReadyServerBatch(window)
        Dim before As Integer = DocServerTests.StoredDocuments()
        Command(window, "Transfer")
        ' One batch of one document adds exactly one stored document.
        Assert.Equal(before + 1, DocServerTests.StoredDocuments())
        Assert.Equal("OK", window.lvBatches.Items(batch.GUID).ImageKey)
        window.Close()
    End Sub

    <Fact>
    Public Sub AfterACancelledOrRefusedLoginTheNextTransferAsksAgainAndSends()
        Dim window As frmMain2 = OpenMainWindow(DocServerTests.ServerUrl)
        Dim batch As BatchData = ReadyServerBatch(window)
        ' Stops the login answers NewServerBatch left running before the window is reopened.
        StopAnswering()
        window.Close()
        ' No user yet, as in a program just started.
        TelroRen.Web.AxServicesClient.AxWebServicesClient.Instance.CurrentUser = Nothing
        window = OpenMainWindow(DocServerTests.ServerUrl)
        Dim before As Integer = DocServerTests.StoredDocuments()
        Dim told As New List(Of String)
        ' The login dialogs cancelled with their Cancel buttons, then refused.
        For Each answerLogin As Action In {Sub() Answer(Of LoginFormAX)(Sub(dialog) ClickOn(dialog.cmdCancel), everyOne:=True), Sub() DocServerTests.AnswerLogin("wrong", everyOne:=True)}
            ' Each round sets its own login answer and a message answer, then runs Transfer.
            ' StopAnswering ends both before the next round begins.
            answerLogin()
            Answer(Of Form)(Sub(box)
                                ' The box's text is read through its non-public UIAMessage
                                ' property, by reflection.
                                told.Add(box.GetType.GetProperty("UIAMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                                Named(Of Button)(box, "OK").PerformClick()
                            End Sub, Nothing, "MessageBoxForm")
            Command(window, "Transfer")
            StopAnswering()
        Next
        ' Both rounds reported the same message, and nothing reached the server.
        Assert.Equal(Enumerable.Repeat("Not logged in to the server: the batch was not sent.", 2), told)
        Assert.Equal(before, DocServerTests.StoredDocuments())
        ' A correct login now lets the same window send the batch, so neither failed login blocks
        ' later transfers.
        DocServerTests.AnswerLogin("scan2026")
        Command(window, "Transfer")
        Assert.Equal(before + 1, DocServerTests.StoredDocuments())
        Assert.Equal("OK", window.lvBatches.Items(batch.GUID).ImageKey)
        window.Close()
    End Sub

    ''' <summary>Clicks a toolbar button of the main window with the mouse.</summary>
    Public Shared Sub ClickCommand(ByVal window As frmMain2, ByVal name As String)
        ' The click lands in the middle of the button, in the tool strip's own coordinates. Unlike
        ' Command, this goes through mouse handling rather than PerformClick.
        Dim bar As ToolStrip = window.Controls.OfType(Of ToolStrip).First
        Dim bounds As Rectangle = bar.Items(name).Bounds
        ClickOn(bar, New Point(bounds.X + bounds.Width \ 2, bounds.Y + bounds.Height \ 2))
    End Sub

    <Fact>
    Public Sub SettingsStoreTheTransferTargetTheDialogShowsAndGiveTheWindowBack()
        Dim window As frmMain2 = OpenMainWindow()
        Answer(Of frmSettings)(Sub(settings)
                                   ' Typed and clicked as a user would, so the dialog's own key
                                   ' and click handlers run.
                                   TypeInto(Named(Of TextBox)(settings, "txtWebService"), DocServerTests.ServerUrl)
                                   ClickOn(Named(Of Button)(settings, "cmdSave"))
                               End Sub)
        Command(window, "Settings")
        ' The URL typed into the dialog is stored as it was typed, and RequireIndexes, untouched
        ' in the dialog, stays True after the save.
        Assert.Equal(DocServerTests.ServerUrl, StoredSetting("BatchTransferURL"))
        Assert.Equal("True", StoredSetting("RequireIndexes"))
        Dim shown As String = Nothing
        Answer(Of frmSettings)(Sub(settings)
                                   ' Read while the dialog is open, showing what it loaded from
                                   ' the stored settings.
                                   shown = Named(Of TextBox)(settings, "txtWebService").Text & " " & Named(Of CheckBox)(settings, "checkIndexingRequired").Checked
                                   ClickOn(Named(Of Button)(settings, "cmdCancel"))
                               End Sub)
        ' This second opening goes through a mouse click on the toolbar, so both ways of reaching
        ' the command are used.
        ClickCommand(window, "Settings")
        Assert.Equal(DocServerTests.ServerUrl & " True", shown)
        window.Close()
    End Sub

    <Fact>
    Public Sub ProfilesEditsAndSavesAProfile()
        Dim profile As ProfileGroup = NewProfile("Receipt", "Kind")
        Dim window As frmMain2 = OpenMainWindow()
        Answer(Of frmProfileEditor)(Sub(editor)
                                        Dim profiles As ComboBox = Named(Of ComboBox)(editor, "cboProfiles")
                                        ' Choosing a profile in the combo box loads it into the
                                        ' editor's boxes.
                                        profiles.SelectedItem = profiles.Items.Cast(Of ProfileGroup).First(Function(p) p.ProfileID = profile.ProfileID)
                                        Named(Of TextBox)(editor, "txtProfileName").Text = "Renamed " & profile.ProfileName
                                        Named(Of Button)(editor, "Save").PerformClick()
                                    End Sub)
        Command(window, "Profiles")
        Dim saved As New ProfileGroup(profile.ProfileID)
        Assert.Equal("Renamed " & profile.ProfileName, saved.ProfileName)
        ' The first five Document columns are fixed ones, and the profile's fields follow as F1
        ' and F2, still two after the rename.
        Assert.Equal({"F1", "F2"}, saved.GetBatchBase().Tables("Document").Columns.Cast(Of DataColumn).Skip(5).Select(Function(c) c.ColumnName))
        window.Close()
    End Sub

    <Fact>
    Public Sub AProfileIsAddedThroughTheScreensBoxesAndReadBackWithItsFields()
        Dim window As frmMain2 = OpenMainWindow()
        Dim oneField As ProfileGroup = NewProfile("Code")
        ' The folders are listed first so that the one Save adds can be found by difference. Each
        ' profile is a folder named by its GUID.
        Dim folder As String = New Settings().DoctypeDefinitionsFolder
        Dim existing As String() = Directory.GetDirectories(folder)
        Answer(Of frmProfileEditor)(Sub(editor)
                                        ' AddProfile starts a blank profile; its name and
                                        ' description are typed in, the description after a click
                                        ' into its box.
                                        ClickOn(Named(Of Button)(editor, "AddProfile"))
                                        TypeInto(Named(Of TextBox)(editor, "txtProfileName"), "Typed Invoices")
                                        ClickOn(Named(Of TextBox)(editor, "txtProfileDescription"))
                                        TypeText("Typed by a user")
                                        TypeInto(Named(Of TextBox)(editor, "txtFieldName"), "Department")
                                        ClickOn(Named(Of CheckBox)(editor, "chkAutoDuplicate"))
                                        ' Add Field starts a second field, saved as New Field. The
                                        ' option boxes ticked after this click apply to that
                                        ' field, as the saved options and list values show.
                                        ClickOn(Named(Of Button)(editor, "cmdAddField"))
                                        ClickOn(Named(Of CheckBox)(editor, "chkListValues"))
                                        ' Each value is typed into the grid's new-row line; the last one is left there for Save.
                                        Dim values As DataGridView = Named(Of DataGridView)(editor, "dgvListItems")
                                        For Each value As String In {"North", "South"}
                                            ' The Value cell of the new-row line, 5 pixels inside
                                            ' its top-left corner. It is measured again on each
                                            ' pass, since the new-row line moves down after each
                                            ' entry.
                                            ClickOn(values, values.GetCellDisplayRectangle(values.Columns("Value").Index, values.NewRowIndex, False).Location + New Size(5, 5))
                                            TypeText(value)
                                        Next
                                        ClickOn(Named(Of CheckBox)(editor, "chkReadOnly"))
                                        ClickOn(Named(Of Button)(editor, "Save"))
                                    End Sub)
        Command(window, "Profiles")
        ' The one folder that was not there before is the new profile.
        Dim saved As New ProfileGroup(Guid.Parse(Path.GetFileName(Directory.GetDirectories(folder).Except(existing).Single)))
        Assert.Equal("Typed Invoices Typed by a user", saved.ProfileName & " " & saved.ProfileDescription)
        Assert.Equal({"Department String 30 5", "New Field String 30 3"}, saved.AppDef.ApplicationDefinition.Rows.Cast(Of BatchBase.ApplicationDefinitionRow).Select(Function(f) f.FieldName & " " & f.DataType & " " & f("Length").ToString & " " & f.Options))
        ' Both list values are stored against FieldID 2, the second field.
        Assert.Equal({"2 North", "2 South"}, saved.AppDef.ListDefinition.Rows.Cast(Of DataRow).Select(Function(v) v("FieldID") & " " & v("Value")))
        Dim shown As String() = Nothing, options As New List(Of String)
        Answer(Of frmProfileEditor)(Sub(editor)
                                        Dim profiles As ComboBox = Named(Of ComboBox)(editor, "cboProfiles")
                                        profiles.SelectedItem = profiles.Items.Cast(Of ProfileGroup).First(Function(p) p.ProfileID = saved.ProfileID)
                                        Settle()
                                        Dim grid As DataGridView = Named(Of DataGridView)(editor, "dgvListItems")
                                        Dim fields As ListBox = Named(Of ListBox)(editor, "ListFields")
                                        ' shown holds the listed field names followed by the
                                        ' visible grid columns.
                                        shown = fields.Items.Cast(Of DataRowView).Select(Function(f) f("FieldName").ToString).Concat(grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.Name)).ToArray
                                        ' The option boxes show each field's options as it is chosen.
                                        For Each field As Integer In {1, 0}
                                            ' New Field is read first, then Department. For each,
                                            ' the four option boxes and the grid's list values are
                                            ' recorded as one string.
                                            ClickOn(fields, fields.GetItemRectangle(field).Location + New Size(5, 5))
                                            options.Add(String.Join(" ", {"chkRequired", "chkReadOnly", "chkAutoDuplicate", "chkListValues"}.Select(Function(n) Named(Of CheckBox)(editor, n).Checked)) & " " & String.Join(",", grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("Value").Value)))
                                        Next
                                        ' A profile of fewer fields is chosen while the second field is.
                                        ClickOn(fields, fields.GetItemRectangle(1).Location + New Size(5, 5))
                                        profiles.SelectedItem = profiles.Items.Cast(Of ProfileGroup).First(Function(p) p.ProfileID = oneField.ProfileID)
                                        ' After the switch, only the other profile's single field
                                        ' is listed, even though the second field was selected.
                                        options.Add(String.Join(",", fields.Items.Cast(Of DataRowView).Select(Function(f) f("FieldName"))))
                                        ' The question the editor asks while closing after these
                                        ' changes is answered No.
                                        AnswerMessage("No")
                                        editor.Close()
                                    End Sub)
        Command(window, "Profiles")
        Assert.Equal({"Department", "New Field", "Value"}, shown)
        ' New Field shows its list values and Department shows none. The last entry is the field
        ' list of the one-field profile.
        Assert.Equal({"True True False True North,South", "True False True False ", "Code"}, options)
        window.Close()
    End Sub

    <Fact>
    Public Sub AFieldsDataTypeChosenWithTheKeyboardIsSaved()
        Dim profile As ProfileGroup = NewProfile("Receipt")
        Dim window As frmMain2 = OpenMainWindow()
        Answer(Of frmProfileEditor)(Sub(editor)
                                        Dim profiles As ComboBox = Named(Of ComboBox)(editor, "cboProfiles")
                                        profiles.SelectedItem = profiles.Items.Cast(Of ProfileGroup).First(Function(p) p.ProfileID = profile.ProfileID)
                                        ' One new field's type by Down and Return, another's typed; the first field's box is opened and left with Return.
                                        For Each field As String() In {({"Amount", "Down Return"}), ({"Paid", "d Return"})}
                                            ClickOn(Named(Of Button)(editor, "cmdAddField"))
                                            TypeInto(Named(Of TextBox)(editor, "txtFieldName"), field(0))
                                            ClickOn(Named(Of ComboBox)(editor, "cboDataType"))
                                            ' PressKeys takes key names. Down then Return moves
                                            ' one entry down the type list and confirms it; "d"
                                            ' then Return goes to the entry starting with d.
                                            PressKeys(field(1))
                                        Next
                                        Dim fields As ListBox = Named(Of ListBox)(editor, "ListFields")
                                        ' The first field's type box is opened and left with
                                        ' Return. Its String type must come through unchanged.
                                        ClickOn(fields, fields.GetItemRectangle(0).Location + New Size(5, 5))
                                        ClickOn(Named(Of ComboBox)(editor, "cboDataType"))
                                        PressKeys("Return")
                                        ClickOn(Named(Of Button)(editor, "Save"))
                                    End Sub)
        Command(window, "Profiles")
        ' The keyboard choices are saved as Int32 and DateTime, and the first field keeps String.
        Assert.Equal({"Receipt String", "Amount Int32", "Paid DateTime"}, New ProfileGroup(profile.ProfileID).AppDef.ApplicationDefinition.Rows.Cast(Of BatchBase.ApplicationDefinitionRow).Select(Function(f) f.FieldName & " " & f.DataType))
        window.Close()
    End Sub

    <Fact>
    Public Sub AnEmptyDefaultIsNoDefaultAndATypedOneIsTheColumnsDefault()
        Dim profile As ProfileGroup = NewProfile("Count", "Due")
        ' The fields are made Int32 and DateTime before the window opens, so the default box is
        ' tried on types other than String.
        profile.AppDef.ApplicationDefinition.Rows(0)("DataType") = "Int32"
        profile.AppDef.ApplicationDefinition.Rows(1)("DataType") = "DateTime"
        profile.SaveAppDef()
        Dim window As frmMain2 = OpenMainWindow()
        Answer(Of frmProfileEditor)(Sub(editor)
                                        Dim profiles As ComboBox = Named(Of ComboBox)(editor, "cboProfiles")
                                        profiles.SelectedItem = profiles.Items.Cast(Of ProfileGroup).First(Function(p) p.ProfileID = profile.ProfileID)
                                        ' The Number's Default Value box is clicked and left empty, the Date's gets TODAY.
                                        Dim fields As ListBox = Named(Of ListBox)(editor, "ListFields")
                                        For Each field As Integer In {0, 1}
                                            ClickOn(fields, fields.GetItemRectangle(field).Location + New Size(5, 5))
                                            ' Field 0 gets an empty string and field 1 gets
                                            ' "today".
                                            TypeInto(Named(Of TextBox)(editor, "txtDefault"), {"", "today"}(field))
                                            ' Clicking the name box moves the focus off the
                                            ' default box, as a user leaving it would, before the
                                            ' next field is chosen.
                                            ClickOn(Named(Of TextBox)(editor, "txtFieldName"))
                                        Next
                                        ClickOn(Named(Of Button)(editor, "Save"))
                                    End Sub)
        Command(window, "Profiles")
        Dim columns As DataColumnCollection = New ProfileGroup(profile.ProfileID).GetBatchBase().Tables("Document").Columns
        ' An Int32 column whose DefaultValue is DBNull has no default. The DateTime column's
        ' "today" became an actual date value.
        Assert.Equal({"Int32 DBNull", "DateTime DateTime"}, {columns("F1"), columns("F2")}.Select(Function(c) c.DataType.Name & " " & c.DefaultValue.GetType.Name))
        window.Close()
    End Sub

    <Fact>
    Public Sub AFieldDeletedFromTheMiddleLeavesAProfileThatSavesAgain()
        Dim profile As ProfileGroup = NewProfile("Receipt", "Kind", "Amount")
        Dim oneField As ProfileGroup = NewProfile("Code")
        Dim window As frmMain2 = OpenMainWindow()
        ' The first pass deletes the middle field, Kind, and saves. The second pass deletes the
        ' one-field profile's only field, then opens the first profile again and saves it
        ' unchanged.
        For Each pass As Integer In {1, 2}
            Answer(Of frmProfileEditor)(Sub(editor)
                                            Dim profiles As ComboBox = Named(Of ComboBox)(editor, "cboProfiles")
                                            If pass = 2 Then
                                                ' A profile's only field is deleted, and Delete Field pressed once more on none.
                                                profiles.SelectedItem = profiles.Items.Cast(Of ProfileGroup).First(Function(p) p.ProfileID = oneField.ProfileID)
                                                ClickOn(Named(Of Button)(editor, "cmdDeleteField"))
                                                ClickOn(Named(Of Button)(editor, "cmdDeleteField"))
                                            End If
                                            profiles.SelectedItem = profiles.Items.Cast(Of ProfileGroup).First(Function(p) p.ProfileID = profile.ProfileID)
                                            If pass = 1 Then
                                                Dim fields As ListBox = Named(Of ListBox)(editor, "ListFields")
                                                ClickOn(fields, fields.GetItemRectangle(1).Location + New Size(5, 5))
                                                ClickOn(Named(Of Button)(editor, "cmdDeleteField"))
                                            End If
                                            ClickOn(Named(Of Button)(editor, "Save"))
                                        End Sub)
            Command(window, "Profiles")
        Next
        ' Columns keep their names after a deletion: removing F2 leaves F1 and F3 rather than
        ' renumbering. The second save keeps them that way.
        Assert.Equal({"F1", "F3"}, New ProfileGroup(profile.ProfileID).GetBatchBase().Tables("Document").Columns.Cast(Of DataColumn).Skip(5).Select(Function(c) c.ColumnName))
        window.Close()
    End Sub

    <Fact>
    Public Sub AProfileChosenAfterAnXmlOneSavesItsTextDataFileAndADeletedOneLeavesNoneChosen()
        Dim xml As ProfileGroup = NewProfile("Receipt"), txt As ProfileGroup = NewProfile("Code")
        xml.ExportDef.ExportFile = "xml"
        xml.SaveExportOptions()
        txt.ExportDef.ExportFile = "txt"
        txt.SaveExportOptions()
        Dim window As frmMain2 = OpenMainWindow()
        Dim choose = Sub(profiles As ComboBox, chosen As ProfileGroup) profiles.SelectedItem = profiles.Items.Cast(Of ProfileGroup).First(Function(p) p.ProfileID = chosen.ProfileID)
        Answer(Of frmProfileEditor)(Sub(editor)
                                        ' The txt profile is chosen right after the xml one, and
                                        ' its saved data-file type must stay txt.
                                        choose(Named(Of ComboBox)(editor, "cboProfiles"), xml)
                                        choose(Named(Of ComboBox)(editor, "cboProfiles"), txt)
                                        ClickOn(Named(Of Button)(editor, "Save"))
                                    End Sub)
        Command(window, "Profiles")
        Assert.Equal("txt", New ProfileGroup(txt.ProfileID).ExportDef.ExportFile)
        ' Starts as a non-null value, so the Null assertion shows that the editor cleared its
        ' selection.
        Dim chosenAfter As Object = txt
        Answer(Of frmProfileEditor)(Sub(editor)
                                        choose(Named(Of ComboBox)(editor, "cboProfiles"), txt)
                                        ' The delete confirmation is answered Yes before cmdDelete
                                        ' asks it.
                                        AnswerMessage("Yes")
                                        ClickOn(Named(Of Button)(editor, "cmdDelete"))
                                        chosenAfter = Named(Of ComboBox)(editor, "cboProfiles").SelectedItem
                                        editor.Close()
                                    End Sub)
        Command(window, "Profiles")
        Assert.Null(chosenAfter)
        ' The deleted profile's folder is gone from the definitions folder.
        Assert.DoesNotContain(txt.ProfileID.ToString, Directory.GetDirectories(New Settings().DoctypeDefinitionsFolder).Select(Function(d) Path.GetFileName(d)))
        window.Close()
    End Sub

    <Fact>
    Public Sub AboutAndBarcodeSheetsOpenTheirScreens()
        Dim window As frmMain2 = OpenMainWindow()
        Dim product As String = Nothing
        Answer(Of frmAbout)(Sub(about)
                                ' Read from the About window's product label before closing it.
                                product = Named(Of Label)(about, "lblProduct").Text
                                about.Close()
                            End Sub)
        Command(window, "About")
        Assert.Equal("ScanPro", product)

        Dim printed As String = NewFolder()
        ' Printed sheets land in this folder as PNG files named by their values, as the assertions
        ' below show.
        Environment.SetEnvironmentVariable("SCANPRO_PRINT_FOLDER", printed)
        Answer(Of frmBarcodeGenerator)(Sub(sheets)
                                           TypeInto(Named(Of TextBox)(sheets, "txtValues"), "SEP1")
                                           ' Return starts a new line in the box, so two values
                                           ' are entered and two sheets come out.
                                           PressKeys("Return")
                                           TypeText("SEP2")
                                           ClickOn(Named(Of Button)(sheets, "cmdPrint"))
                                           sheets.Close()
                                       End Sub)
        Command(window, "Barcode sheets")
        Assert.Equal({"SEP1.png", "SEP2.png"}, Directory.GetFiles(printed).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        ' The second sheet is decoded with ZXing and must read back its own value.
        Assert.Equal("SEP2", New ZXing.BarcodeReader().Decode(New Bitmap(printed & "SEP2.png")).Text)
        window.Close()
    End Sub

    <Fact>
    Public Sub SelectScannerAndScannerSettingsAreKeptWithTheBatchsProfile()
        Dim stored As BatchData = StoredBatch()
        Dim window As frmMain2 = OpenMainWindow()
        window.lvBatches.Items(stored.GUID).Selected = True
        Dim feed As String = NewFolder()
        Answer(Of Form)(Sub(dialog)
                            ' The dialog is found by its title. Its first text box takes the
                            ' folder the scanner will read from.
                            Named(Of TextBox)(dialog).Text = feed
                            Named(Of Button)(dialog, "OK").PerformClick()
                        End Sub, "Select scanner")
        Command(window, "Select scanner")
        Dim profile As New ProfileGroup(Guid.Parse(stored.ProfileID))
        ' The scanner picked in the dialog becomes the default of the batch's profile.
        Assert.Equal("ZaldeRix Folder Scanner", profile.ScanningOptions.DefaultScanner)

        Answer(Of Form)(Sub(dialog)
                            Named(Of ComboBox)(dialog).SelectedItem = "gray"
                            Named(Of Button)(dialog, "OK").PerformClick()
                        End Sub, "Scanner settings")
        Dim completions As Integer = 0
        ' Subscribed on the newest open scanner window before the command, to count how many scans
        ' complete.
        AddHandler Application.OpenForms.OfType(Of frmScanner).Last.ScanComplete, Sub() completions += 1
        Command(window, "Scanner settings")
        ' The profile keeps the scanner's settings under the scanner's name, as one string of
        ' key=value pairs separated by semicolons.
        Assert.Equal("folder=" & feed & ";mode=gray", profile("ZaldeRix Folder Scanner").Trim)
        ' The settings command completes exactly one scan.
        Assert.Equal(1, completions)
        window.Close()
    End Sub
End Class
