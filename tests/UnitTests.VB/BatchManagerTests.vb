Imports System.IO
Imports BatchManagement
Imports DMCore

Public Class BatchManagerTests
    ''' <summary>
    ''' Each test gets its own instance and so its own empty temporary folder for the batches and
    ''' the batch list.
    ''' </summary>
    Private ReadOnly dir As String = NewFolder()

    ''' <summary>
    ''' Profile "4" has one field, and the batch has one document with one page. The dates are
    ''' optional and the batch is saved, so a manager sees it on disk.
    ''' </summary>
    Private Function NewBatch(Optional scanned As Date? = Nothing, Optional transferred As Date? = Nothing) As BatchData
        Dim batch As New BatchData(BlankBatch("4", "Name"), dir)
        batch.CreateNewDocument().AddPageFile(PageFile(90))
        If scanned.HasValue Then batch.BatchLevelDataRow("ScanDate") = scanned.Value
        If transferred.HasValue Then
            batch.BatchLevelDataRow("transferdate") = transferred.Value
            ' The pages are stamped as well as the batch, as a direct export or transfer stamps
            ' both.
            For Each page As DocumentPage In batch.Documents(0).Pages
                page.TransferDate = transferred.Value
            Next
        End If
        batch.Save()
        Return batch
    End Function

    ''' <summary>
    ''' The GUIDs are sorted on both sides, so the assertions ignore the order in which a stage
    ''' returns its batches.
    ''' </summary>
    Private Shared Function Guids(batches As IEnumerable) As String()
        Return batches.Cast(Of BatchData).Select(Function(b) b.GUID).OrderBy(Function(g) g).ToArray()
    End Function

    Private Shared Function Sorted(ParamArray batches() As BatchData) As String()
        Return batches.Select(Function(b) b.GUID).OrderBy(Function(g) g).ToArray()
    End Function

    ''' <summary>Under a day-first culture, as the purge cutoff must be read alike everywhere.</summary>
    <Fact>
    Public Sub EachStageListsTheBatchesWhoseDatesPlaceThemThere()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Under de-DE, day and month swap in date text, so a cutoff written and read with
        ' different formats would place batches wrongly.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            ListsEachStage()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    Private Sub ListsEachStage()
        ' The results here and in the purge test fit a wait of 5 days: a batch transferred 6 or 10
        ' days ago is purged, one transferred 4 days ago is not.
        Dim manager As New BatchManager(dir, 5)
        manager.Load()
        Dim fresh As BatchData = NewBatch()
        Dim scanned As BatchData = NewBatch(Now)
        Dim oldTransfer As BatchData = NewBatch(Now.AddDays(-12), Now.AddDays(-10))
        Dim newTransfer As BatchData = NewBatch(Now, Now)
        For Each b As BatchData In {fresh, scanned, oldTransfer, newTransfer}
            Assert.True(manager.CheckIN(b))
        Next
        ' No scan date puts a batch in index; scanned but not transferred puts it in transfer; any
        ' transfer puts it in verify and export. Only a transfer older than the wait puts it in
        ' purge.
        Dim expected As New Dictionary(Of BatchManager.FetchType, String()) From {
            {BatchManager.FetchType.index, Sorted(fresh)},
            {BatchManager.FetchType.transfer, Sorted(scanned)},
            {BatchManager.FetchType.verify, Sorted(oldTransfer, newTransfer)},
            {BatchManager.FetchType.export, Sorted(oldTransfer, newTransfer)},
            {BatchManager.FetchType.purge, Sorted(oldTransfer)}}
        For Each stage In expected
            ' GetBatches and GetBatchCollection must list the same batches for every stage.
            Assert.Equal(stage.Value, Guids(manager.GetBatches(stage.Key)))
            Assert.Equal(stage.Value, Guids(manager.GetBatchCollection(stage.Key)))
        Next
    End Sub

    <Fact>
    Public Sub CheckInCreatesTheListRowOnceAndThenUpdatesIt()
        Dim manager As New BatchManager(dir, 5)
        manager.Load()
        Dim batch As BatchData = NewBatch()
        Assert.True(manager.CheckIN(batch))
        ' Description comes from the profile's ProfileName property, "Profile " & appId.
        Dim row As DataRow = manager.dsBatchManData.batch.Rows(0)
        Assert.Equal("Profile 4", row("Description"))
        Assert.Equal(batch.BatchLevelDataRow("Workstation"), row("workstation"))
        Assert.True(row.IsNull("ScanDate"))

        batch.BatchLevelDataRow("ScanDate") = Now
        ' A second check-in of the same GUID updates its row instead of adding one, so the count
        ' stays 1.
        Assert.True(manager.CheckIN(batch))
        Assert.Equal(1, manager.dsBatchManData.batch.Rows.Count)
        Assert.False(manager.dsBatchManData.batch.Rows(0).IsNull("ScanDate"))
        ' A BatchData made only from the folder has no data, and check-in refuses it.
        Assert.False(manager.CheckIN(New BatchData(dir)))
    End Sub

    <Fact>
    Public Sub SaveMergesIntoTheListAnotherManagerWrote()
        ' Both managers load the list while it is still empty. The reader must see both batches,
        ' so each Save has to merge with what the other wrote rather than overwrite it.
        Dim first As New BatchManager(dir, 5)
        first.Load()
        Dim second As New BatchManager(dir, 5)
        second.Load()
        Dim a As BatchData = NewBatch()
        Dim b As BatchData = NewBatch(Now)
        first.CheckIN(a)
        second.CheckIN(b)

        Dim reader As New BatchManager(dir, 5)
        reader.Load()
        ' Batch a has no scan date and b has one, so together the index and transfer stages must
        ' hold both.
        Assert.Equal(Sorted(a, b), Guids(reader.GetBatches(BatchManager.FetchType.index).Cast(Of BatchData).Concat(reader.GetBatches(BatchManager.FetchType.transfer).Cast(Of BatchData))))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheBatchFolderAndItsListRow()
        Dim manager As New BatchManager(dir, 5)
        manager.Load()
        Dim batch As BatchData = NewBatch()
        manager.CheckIN(batch)
        ' A new manager loads the list from disk, which shows the row was removed from the saved
        ' list and not just from memory.
        Assert.True(manager.DeleteBatch(batch.GUID))
        Assert.False(Directory.Exists(batch.Path))
        Dim reader As New BatchManager(dir, 5)
        reader.Load()
        Assert.Empty(reader.GetBatches(BatchManager.FetchType.index))
    End Sub

    <Fact>
    Public Sub PurgeDeletesOnlyBatchesTransferredBeforeTheWait()
        Dim manager As New BatchManager(dir, 5)
        manager.Load()
        Dim old As BatchData = NewBatch(Now.AddDays(-7), Now.AddDays(-6))
        Dim recent As BatchData = NewBatch(Now.AddDays(-5), Now.AddDays(-4))
        manager.CheckIN(old)
        manager.CheckIN(recent)
        ' The old batch was transferred 6 days ago, past the wait, and the recent one 4 days ago.
        ' Only the old folder goes, and the recent batch stays in verify.
        manager.Purge()
        Assert.False(Directory.Exists(old.Path))
        Assert.True(Directory.Exists(recent.Path))
        Assert.Equal(Sorted(recent), Guids(manager.GetBatches(BatchManager.FetchType.verify)))
    End Sub

    <Fact>
    Public Sub ResetTransferReturnsTheBatchToTheTransferStage()
        Dim manager As New BatchManager(dir, 5)
        manager.Load()
        Dim batch As BatchData = NewBatch(Now, Now)
        manager.CheckIN(batch)
        ' ResetTransfer must clear the date on the batch row and on each page. A fresh
        ' GetBatchData shows both as DBNull.
        manager.ResetTransfer(batch)
        Assert.Equal(Sorted(batch), Guids(manager.GetBatches(BatchManager.FetchType.transfer)))
        Dim back As BatchData = manager.GetBatchData(batch.GUID)
        Assert.True(back.BatchLevelDataRow.IsNull("transferdate"))
        Assert.Equal(DBNull.Value, CType(back.Documents(0).Pages(0), DocumentPage).TransferDate)
    End Sub
End Class
