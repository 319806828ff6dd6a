' Keeps an index of batches, held in the file batchlist.xml in the base folder, as a typed
' DataSet, and answers queries about which batches are due for each workflow stage. Load reads the
' file into memory. CheckIN copies a batch's own dates and workstation into its index row. The
' fetch methods filter the index by its date columns and wrap each matching GUID in a BatchData.
' Purge and the delete methods remove a batch's storage first and then its index row. Every write
' goes through Save, which re-reads the file and lays the pending in-memory changes over it. Load,
' Save, CheckIN and DeleteBatchRow lock on the instance; they nest safely because SyncLock can be
' re-entered by the same thread.
Imports System.Globalization
Imports System.Threading
Imports System.Timers
Imports DMCore
Imports System.IO
Imports System.Collections.ObjectModel
Imports System.Xml.XPath


Public Class BatchManager

    ''' <summary>
    ''' Selects which date filter the fetch methods apply; each value maps to one filter expression
    ''' over the batch table.
    ''' </summary>
    Public Enum FetchType As Integer
        transfer = 1
        verify = 2
        purge = 3
        export = 4
        index = 5
    End Enum

    Public WithEvents dsBatchManData As BatchManSchema

    ''' <summary>
    ''' Base folder joined to file names by plain concatenation, so it needs a trailing separator
    ''' for batchlist.xml to land inside the folder.
    ''' </summary>
    Dim SPath As String
    Dim iPurgeWaitDays As Integer
    Dim WithEvents ExportTimer As Timers.Timer
    Dim iAutoExport As Integer
    Dim sAppDefFile As String
    Public Event ExportFinished(ByVal sGuid As String)
    Public Delegate Sub ExportInvoker()

    ''' <summary>
    ''' Wraps each matching index row's GUID in a BatchData without loading it, so the caller must
    ''' call Load before reading the batch's contents.
    ''' </summary>
    Private Function GetBatches(ByVal sFilter As String, ByVal sSortOrder As String) As BatchCollection
        '--------------------------------
        ' get batches from memory
        '--------------------------------
        Dim batchrow As DataRow
        Dim batch As BatchData
        Dim batchCol As New BatchCollection

        ' The filter and sort strings use DataTable expression syntax; Select returns only current
        ' rows, so rows deleted but not yet saved are left out.
        For Each batchrow In dsBatchManData.batch.Select(sFilter, sSortOrder)
            batch = New BatchData(SPath, CType(batchrow("GUID"), String))
            batchCol.Add(batch)
        Next

        Return batchCol

    End Function

    ''' <summary>
    ''' Does the same as GetBatches but returns a VB Collection, which is the type
    ''' PurgeBatchCollection takes.
    ''' </summary>
    Private Function GetBatchCollection(ByVal sFilter As String, ByVal sSortOrder As String) As Microsoft.VisualBasic.Collection
        '--------------------------------
        ' get batches from memory
        '--------------------------------
        Dim batchrow As DataRow
        Dim batch As BatchData
        Dim batchCol As New Microsoft.VisualBasic.Collection

        For Each batchrow In dsBatchManData.batch.Select(sFilter, sSortOrder)
            batch = New BatchData(SPath, CType(batchrow("GUID"), String))
            batchCol.Add(batch)
        Next

        Return batchCol
    End Function


    ''' <summary>
    ''' Creates the base folder if needed but does not read the index; until Load runs, the dataset
    ''' is empty.
    ''' </summary>
    Public Sub New(ByVal sBasePath As String, ByVal iPurgeWait As Integer)
        '------------------------------
        ' setup paths
        '------------------------------
        Directory.CreateDirectory(sBasePath)

        '--------------------------------
        ' create batchman data in class
        '--------------------------------
        dsBatchManData = New BatchManSchema
        With dsBatchManData
            .BeginInit()
            .DataSetName = "dsBatchScheme"
            ' The fixed en-US locale is also the culture used to format the purge cutoff date in
            ' the filters.
            .Locale = New System.Globalization.CultureInfo("en-US")
            .Namespace = "http://tempuri.org/BatchSchema.xsd"
            .EndInit()
        End With

        SPath = sBasePath
        '-------------------------------
        ' configure purge settings
        '-------------------------------
        iPurgeWaitDays = iPurgeWait

    End Sub

    Public Sub Load()
        '-------------------------------
        ' if batchman.xml exists then
        ' read into dataset, else
        ' create xml file
        '-------------------------------
        SyncLock Me
            ' Clear runs first so a repeated Load replaces the rows rather than adding to them.
            dsBatchManData.Clear()
            If File.Exists(SPath & "batchlist.xml") Then
                dsBatchManData.ReadXml(SPath & "batchlist.xml", XmlReadMode.ReadSchema)
                Dim SavePk(0) As DataColumn
                ' The first column is made the primary key, matching what Save sets, so that rows
                ' can be matched by GUID.
                SavePk(0) = dsBatchManData.Tables(0).Columns(0)
                dsBatchManData.Tables(0).PrimaryKey = SavePk
                ' Marks the loaded rows unchanged so that GetChanges in Save returns only edits
                ' made after this point.
                dsBatchManData.AcceptChanges()
            Else
                ' If there is no file yet, an empty one is written with the schema so later Loads
                ' and Saves find a file.
                Save()
            End If
        End SyncLock
    End Sub

    Private Sub Save()
        '------------------------------
        ' Save batchman data, merge!
        '------------------------------
        SyncLock Me
            If File.Exists(SPath & "batchlist.xml") Then

                Dim dsChanges As DataSet

                ' Pending additions, edits and deletions are captured before Clear, because Clear
                ' would discard them.
                dsChanges = dsBatchManData.GetChanges

                dsBatchManData.Clear()
                ' Re-reading the file keeps any rows written by another instance since this one
                ' last loaded.
                dsBatchManData.ReadXml(SPath & "batchlist.xml")

                Dim SavePk(0) As DataColumn
                SavePk(0) = dsBatchManData.Tables(0).Columns(0)
                ' Merge matches rows by primary key; without it, the changed rows would be
                ' appended as duplicates instead of replacing the re-read rows.
                dsBatchManData.Tables(0).PrimaryKey = SavePk

                dsBatchManData.AcceptChanges()
                If Not dsChanges Is Nothing Then
                    ' The captured changes are laid over the file's rows, so for the same GUID the
                    ' in-memory values win.
                    dsBatchManData.Merge(dsChanges)
                    dsBatchManData.AcceptChanges()
                End If


                dsBatchManData.WriteXml(SPath & "batchlist.xml", System.Data.XmlWriteMode.WriteSchema)

            Else
                dsBatchManData.WriteXml(SPath & "batchlist.xml", System.Data.XmlWriteMode.WriteSchema)

            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns False on any exception, including the case where the batch dataset has no rows;
    ''' otherwise it saves the index and returns True.
    ''' </summary>
    Public Function CheckIN(ByRef oBatchData As BatchData) As Boolean
        '-------------------------------
        ' this module updates and
        ' stores batch meta and
        ' document meta in the batch and
        ' batchman information.
        '-------------------------------
        Dim batchlist_row As DataRow

        Try
            SyncLock Me
                '-----------------------------
                ' get batch level data
                '-----------------------------
                Dim batch_row As DataRow
                ' Batch-level values come from the first row of the batch dataset's first table.
                batch_row = oBatchData.dsBatchDataset.Tables(0).Rows(0)

                '--------------------------------
                ' first get batchmgr data
                '--------------------------------
                Dim BatchManRows() As DataRow = dsBatchManData.batch.Select("guid = '" & batch_row("BatchGuid") & "'")
                ' An existing index row is updated in place; otherwise a new row is keyed by the
                ' batch GUID.
                If BatchManRows.Length > 0 Then
                    batchlist_row = BatchManRows(0)
                Else
                    batchlist_row = dsBatchManData.batch.NewRow
                    batchlist_row("GUID") = batch_row("BatchGUID")
                    dsBatchManData.batch.Rows.Add(batchlist_row)
                    ' The description is taken from the ProfileName extended property only when
                    ' the row is first created, so a later check-in does not change it.
                    If (oBatchData.BatchDataset.ExtendedProperties.Contains("ProfileName")) Then
                        batchlist_row("Description") = oBatchData.BatchDataset.ExtendedProperties("ProfileName").ToString
                    End If
                End If

                '------------------------------
                ' set batchman info
                '------------------------------
                If Not batch_row.IsNull("createdate") Then
                    ' The create date and workstation are copied only when present, so a null
                    ' never overwrites a stored value. Transfer and scan dates are always copied,
                    ' nulls included, which lets ResetTransfer clear them.
                    batchlist_row("createdate") = batch_row("CreateDate")
                End If
                batchlist_row("transferdate") = batch_row("transferdate")
                batchlist_row("ScanDate") = batch_row("ScanDate")
                If Not batch_row.IsNull("Workstation") Then
                    batchlist_row("workstation") = batch_row("Workstation")
                End If

                '------------------------------
                ' save batchman data
                '------------------------------
                Save()
            End SyncLock

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    Public Function GetBatch(ByVal strGUID As String) As BatchData

        Return New DMCore.BatchData(SPath, strGUID)

    End Function

    Public Function GetBatchData(ByVal strGUID As String) As BatchData

        Dim obd As New BatchData(SPath, strGUID)
        obd.Load()
        Return obd

    End Function

    ''' <summary>
    ''' Builds the filter fresh on each call, so a change to PurgeWaitDays applies to the next
    ''' fetch. Export is unsorted; transfer, verify and index are ordered by create date. An unknown
    ''' value returns Nothing.
    ''' </summary>
    Public Function GetBatches(ByVal type As FetchType) As BatchCollection
        '------------------------------------
        ' fetch_type 
        '   transfer :  transferdate = nothing
        '   verify:  transferdate != nothing and verified_date = nothing
        '   purge:   verified_date != nothing and purgedate > nothing
        '------------------------------------
        Dim colBatches As BatchCollection = Nothing

        Select Case type
            Case FetchType.export
                colBatches = GetBatches("exportdate is null and transferdate is not null", "")
            Case FetchType.purge
                ' Cutoff is now minus the wait plus one minute. With 30 days at 10:00, batches
                ' transferred up to 10:01 thirty days earlier match. The date becomes text in the
                ' list's own culture, in which the filter reads it.
                colBatches = GetBatches("purgedate is null and transferdate <= '" & Now().AddDays(iPurgeWaitDays * -1).AddMinutes(1).ToString(dsBatchManData.Locale) & "'", "")
            Case FetchType.transfer
                ' Selects batches that are scanned but not yet transferred.
                colBatches = GetBatches("transferdate is null and scandate is not null", "createdate")
            Case FetchType.verify
                ' Selects batches that are transferred and not purged, with no check on
                ' verification.
                colBatches = GetBatches("transferdate is not null and purgedate is null", "createdate")
            Case FetchType.index
                ' Selects batches not yet scanned and not purged.
                colBatches = GetBatches("scandate is null and purgedate is null", "createdate")
        End Select

        Return colBatches

    End Function

    Public Function GetBatchCollection(ByVal type As FetchType) As Microsoft.VisualBasic.Collection
        '------------------------------------
        ' fetch_type
        '   transfer :  transferdate = nothing
        '   verify:  transferdate != nothing and verified_date = nothing
        '   purge:   verified_date != nothing and purgedate > nothing
        '------------------------------------
        Dim colBatches As Microsoft.VisualBasic.Collection = Nothing

        Select Case type
            Case FetchType.export
                colBatches = GetBatchCollection("exportdate is null and transferdate is not null", "")
            Case FetchType.purge
                ' Uses the same cutoff as the typed fetch: now minus the wait days plus one
                ' minute, formatted in the dataset's locale.
                colBatches = GetBatchCollection("purgedate is null and transferdate <= '" & Now().AddDays(iPurgeWaitDays * -1).AddMinutes(1).ToString(dsBatchManData.Locale) & "'", "")
            Case FetchType.transfer
                colBatches = GetBatchCollection("transferdate is null and scandate is not null", "createdate")
            Case FetchType.verify
                colBatches = GetBatchCollection("transferdate is not null and purgedate is null", "createdate")
            Case FetchType.index
                colBatches = GetBatchCollection("scandate is null and purgedate is null", "createdate")
        End Select

        Return colBatches

    End Function

    ''' <summary>
    ''' Choosing No in either prompt stops the loop and leaves the remaining batches alone. If
    ''' storage deletion fails and the user chooses Yes, the index row is still removed.
    ''' </summary>
    Public Sub PurgeBatchCollection(ByVal colBatches As Microsoft.VisualBasic.Collection)

        Dim oBatchdata As BatchData
        For Each oBatchdata In colBatches

            If Not DeleteBatch(oBatchdata.GUID) Then
                If MsgBox("An error occured during deletion process.  Would you like to mark batch " & oBatchdata.GUID & " as 'deleted' anyway?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            Try
                ' After a successful DeleteBatch the row is already gone, so this call finds no
                ' row and only saves again.
                DeleteBatchRow(oBatchdata.GUID)
            Catch ex As Exception
                If MsgBox(ex.Message & "  Do you want to continue the deletion process?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End Try

        Next

    End Sub


    ''' <summary>
    ''' Unlike PurgeBatchCollection, the loop stops at the first batch whose storage cannot be
    ''' deleted, without asking the user.
    ''' </summary>
    Public Sub Purge()


        Dim colBatches As BatchCollection = GetBatches(BatchManager.FetchType.purge)

        For Each oBatchdata As BatchData In colBatches

            If Not DeleteBatch(oBatchdata.GUID) Then
                Exit For
            End If

            Try
                DeleteBatchRow(oBatchdata.GUID)
            Catch ex As Exception
                If MsgBox(ex.Message & "  Do you want to continue the deletion process?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit For
                End If
            End Try

        Next

        ' Writes the index once more after the loop, including when it stopped early.
        Save()

    End Sub

    ''' <summary>
    ''' Always returns True. An unknown GUID deletes nothing, but the index is still saved.
    ''' </summary>
    Public Function DeleteBatchRow(ByVal sGuid As String) As Boolean
        '---------------------------------------
        ' delete batch data
        ' if true not rows affects, then
        ' return false.
        '---------------------------------------
        SyncLock Me
            '------------------------
            ' get guid
            '------------------------
            Dim batchrow() As DataRow = dsBatchManData.batch.Select("guid = '" & sGuid & "'")
            If batchrow.Length > 0 Then
                batchrow(0).Delete()
            End If
            Save()
        End SyncLock
        Return True
    End Function

    Public Function DeleteBatch(ByVal sGuid As String) As Boolean
        ' GetBatchData loads the batch before Delete is called on it; the index row is removed
        ' only when that delete reports success.
        If GetBatchData(sGuid).Delete Then
            '-------------------------
            ' when GetBatchData loads
            ' and acquires lock and
            ' then DeleteBatchRow
            ' acquires locks oimmmediately
            '-------------------------
            DeleteBatchRow(sGuid)
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Clears the transfer date on every page and on the batch itself, then checks the batch in
    ''' again. Because CheckIN copies a null transfer date, a scanned batch then matches the
    ''' transfer fetch again. CheckIN's result is ignored.
    ''' </summary>
    Public Sub ResetTransfer(ByRef oBatch As BatchData)


        Dim oDoc As BatchDocument
        Dim oPage As DocumentPage

        '-------------------------------
        ' set transferdate to db null
        '-------------------------------
        For Each oDoc In oBatch.Documents
            For Each oPage In oDoc.Pages
                oPage.TransferDate = DBNull.Value
            Next
        Next
        oBatch.BatchLevelDataRow("Transferdate") = DBNull.Value
        ' The batch is saved before CheckIN so that its stored data and the index agree.
        oBatch.Save()

        CheckIN(oBatch)

    End Sub

    ''' <summary>
    ''' The number of days a transferred batch is kept before the purge fetch selects it.
    ''' </summary>
    Public Property PurgeWaitDays() As Integer
        Get
            Return iPurgeWaitDays
        End Get
        Set(ByVal Value As Integer)
            iPurgeWaitDays = Value
        End Set
    End Property

End Class
