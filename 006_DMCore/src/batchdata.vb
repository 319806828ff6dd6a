Imports System.IO

Public Interface IBatch
    Property BatchDataset() As DataSet
    Property Path() As String
End Interface

''' <summary>
''' Requires a dataset and a folder path from each batch. BatchData declares a field whose name
''' differs from dsBatchDataSet only in case; VB treats them as the same name, so BatchData's own
''' field shadows this one.
''' </summary>
Public MustInherit Class baseBatchData : Implements IBatch
    Protected dsBatchDataSet As DataSet


    Public MustOverride Property Path() As String Implements IBatch.Path


    Public MustOverride Property BatchDataset() As DataSet Implements IBatch.BatchDataset

End Class

''' <summary>
''' Remove checks bounds itself, while Item leaves index checks to the underlying list.
''' </summary>
Public Class BatchCollection : Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal item As BatchData)
        MyBase.List.Add(item)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If index > MyBase.Count - 1 Or index < 0 Then
            Throw New ArgumentOutOfRangeException("No Item at the specified index")
        Else
            Me.List.RemoveAt(index)
        End If
    End Sub

    Default Public Property Item(ByVal index As Integer) As BatchData
        Get
            Return CType(MyBase.List.Item(index), BatchData)
        End Get
        Set(ByVal Value As BatchData)
            MyBase.List.Item(index) = Value
        End Set
    End Property

End Class

''' <summary>
''' A batch lives in the folder BatchPath\GUID\ as batchdata.xml, written with its schema. Table 0
''' holds the single batch row, table 1 the documents and table 2 the pages.
''' </summary>
Public Class BatchData : Inherits baseBatchData
    Public dsBatchDataset As DataSet = New DataSet
    Private BatchPath, sGUID As String
    Private drBatchLevel As DataRow


    Public Sub New(ByVal sBasePath As String)
        If Not sBasePath.EndsWith("\") Then
            sBasePath &= "\"
        End If
        BatchPath = sBasePath
    End Sub

    ''' <summary>
    ''' A batch created from a GUID has an empty dataset until Load reads its file.
    ''' </summary>
    Public Sub New(ByVal sBasePath As String, ByVal GUID As String)
        Me.New(sBasePath)
        sGUID = GUID
    End Sub

    ''' <summary>
    ''' The caller's dataset becomes this batch's dataset. The batch row must be added before Save,
    ''' because GUID is read from the first row of table 0. The folder must exist before Save writes
    ''' into it. A non-numeric DataSetName gives ApplicationID 0.
    ''' </summary>
    Public Sub New(ByRef BlankBatchData As DataSet, ByVal Basepath As String)
        Me.New(Basepath)
        drBatchLevel = BlankBatchData.Tables(0).NewRow
        drBatchLevel.Item("BatchGUID") = System.Guid.NewGuid.ToString
        drBatchLevel.Item("CreateDate") = Now
        drBatchLevel.Item("Workstation") = System.Net.Dns.GetHostName
        If IsNumeric(BlankBatchData.DataSetName) Then
            drBatchLevel.Item("ApplicationID") = BlankBatchData.DataSetName
        Else
            drBatchLevel.Item("ApplicationID") = 0
        End If
        BlankBatchData.Tables(0).Rows.Add(drBatchLevel)
        Directory.CreateDirectory(BatchPath & drBatchLevel.Item("BatchGUID"))
        dsBatchDataset = BlankBatchData
        Save()
    End Sub

#Region " Properties "

    Public ReadOnly Property ProfileID() As String
        Get
            ' A missing ProfileID extended property makes the ToString call fail.
            Return dsBatchDataset.ExtendedProperties.Item("ProfileID").ToString
        End Get
    End Property

#End Region
#Region " Methods "

    ''' <summary>
    ''' Deletion is recursive. A folder that is already gone still counts as success, and other IO
    ''' errors propagate.
    ''' </summary>
    Public Function Delete() As Boolean
        Try
            Directory.Delete(BatchPath & GUID, True)
            Return True
        Catch ex As DirectoryNotFoundException
            Return True
        End Try

    End Function
    Public Sub Save()
        dsBatchDataset.WriteXml(BatchPath & GUID & "\" & "batchdata.xml", XmlWriteMode.WriteSchema)
    End Sub
    ''' <summary>
    ''' If the file is missing, the outer handler still deletes the folder and stamps the purge
    ''' date. Any other load failure leaves the batch unloaded and asks the user; answering No
    ''' returns False. A deletion IOException shows a message and returns False. The purge date is
    ''' set only in memory, since the folder holding the XML is gone.
    ''' </summary>
    Public Function Purge() As Boolean
        Try
            Dim loaded As Boolean
            Try
                loaded = Load()
            Catch ex As Exception When Not TypeOf ex Is FileNotFoundException
                ' Batch data that cannot be read (a corrupt file) is a failed load.
            End Try
            If Not loaded AndAlso MsgBox("Error loading batch data.  Do you want to continue with purge?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return False
            Delete()
            ' A batch made from its GUID has no batch row until it loads.
            If drBatchLevel IsNot Nothing Then drBatchLevel.Item("purgedate") = Now
            Return True
        Catch ex As FileNotFoundException
            'if no batchdata file, the folder is deleted all the same and the purge date set
            Delete()
            If drBatchLevel IsNot Nothing Then drBatchLevel.Item("purgedate") = Now
            Return True
        Catch ex As IO.IOException
            MsgBox("Error deleting batch folder.")
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The path is built from sGUID directly, so the batch must have been created with a GUID. A
    ''' read failure throws rather than returning False, and the first row of table 0 becomes the
    ''' batch row.
    ''' </summary>
    Public Function Load() As Boolean
        dsBatchDataset = New DataSet
        dsBatchDataset.ReadXml(BatchPath & sGUID & "\" & "batchdata.xml", XmlReadMode.ReadSchema)
        drBatchLevel = dsBatchDataset.Tables(0).Rows(0)
        Return True
    End Function

    ''' <summary>
    ''' The new row gets a 1-based ordinal equal to the document count and becomes a child of the
    ''' batch row. It is returned by position, which assumes table 1 is the "document" table and the
    ''' new row is its last row.
    ''' </summary>
    Public Function CreateNewDocument() As BatchDocument
        Dim dr As DataRow = BatchDataset.Tables(1).NewRow
        BatchDataset.Tables(1).Rows.Add(dr)
        dr.Item("Ordinal") = BatchDataset.Tables(1).Rows.Count
        dr.SetParentRow(BatchDataset.Tables(0).Rows(0))
        Return Me.Documents.Item(BatchDataset.Tables(1).Rows.Count - 1)
    End Function

#End Region

#Region " Properties "

    Public ReadOnly Property Documents() As DocumentsCollection
        Get
            Dim odocscoll As New DocumentsCollection
            Dim drPage As DataRow
            For Each drPage In dsBatchDataset.Tables("document").Rows
                Dim oPage As New BatchDocument(drPage, Me)
                odocscoll.Add(oPage)
            Next
            Return odocscoll
        End Get
    End Property

    Public ReadOnly Property DocumentsSorted() As DocumentsCollection
        Get
            Dim odocscoll As New DocumentsCollection
            Dim drPage As DataRowView
            ' Going through DefaultView makes the order follow the view's current Sort and filter,
            ' whereas Documents uses raw row order.
            For Each drPage In dsBatchDataset.Tables("document").DefaultView
                Dim oPage As New BatchDocument(drPage.Row, Me)
                odocscoll.Add(oPage)
            Next
            Return odocscoll
        End Get
    End Property
    Public ReadOnly Property PageCount() As Integer
        Get
            Return dsBatchDataset.Tables("page").Rows.Count
        End Get
    End Property

    Public ReadOnly Property BatchLevelDataRow() As DataRow
        Get
            Return drBatchLevel
        End Get
    End Property

    Public Overrides Property Path() As String
        Get
            ' The setter ignores any value; the path always derives from the base path and GUID.
            Return BatchPath & Me.GUID & "\"
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public ReadOnly Property GUID() As String
        Get
            ' A GUID given at construction wins. Otherwise the GUID is read once from the batch
            ' row and then cached.
            If sGUID <> "" Then Return sGUID
            sGUID = dsBatchDataset.Tables(0).Rows(0).Item("BatchGUID")
            Return sGUID
        End Get
    End Property
    Public ReadOnly Property ApplicationID() As String
        Get
            ' Requires a batch row, which Load or the new-batch constructor sets.
            Return drBatchLevel.Item("ApplicationID")
        End Get
    End Property

    Public Overrides Property BatchDataset() As System.Data.DataSet
        Get
            Return dsBatchDataSet
        End Get
        Set(ByVal value As System.Data.DataSet)
            dsBatchDataset = value
        End Set
    End Property

#End Region

End Class
