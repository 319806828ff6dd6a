''' <summary>
''' Wraps document rows of a batch DataSet and reads and writes them in place. BatchDocument maps a
''' field name to its column through the ApplicationDefinition table. It adds page rows along with
''' their copied files, and it lists its pages through the "documentpage" relation as DocumentPage
''' objects sorted by ordinal. IDocument declares only the page list.
''' </summary>
Public Interface IDocument
    ReadOnly Property Pages() As IPagesCollection
End Interface

Public Class BatchDocument
    Private drDocumentLevel As DataRow
    Private obatch As BatchData

#Region " Constructors "
    Public Sub New(ByVal documentDataRow As DataRow, ByVal batchData As BatchData)
        obatch = batchData
        drDocumentLevel = documentDataRow
    End Sub
#End Region
#Region " Methods "

    ''' <summary>
    ''' Ordinal is the row count of the whole page table, so pages are numbered across the batch
    ''' rather than within the document. A worked example: PageID 42 and source "scan.tif" give
    ''' "00000042.tif", which is copied into the batch folder. File.Copy is called without
    ''' overwrite, so an existing file of that name throws.
    ''' </summary>
    Public Sub AddPageFile(ByVal filePath As String)
        Dim newPageDataRow As DataRow = obatch.BatchDataset.Tables(2).NewRow
        obatch.BatchDataset.Tables(2).Rows.Add(newPageDataRow)
        'increment ordinal
        newPageDataRow.Item("Ordinal") = obatch.BatchDataset.Tables(2).Rows.Count
        newPageDataRow.Item("filename") = IO.Path.GetFileName(Format(CType(newPageDataRow("PageID"), Integer), "00000000") & IO.Path.GetExtension(filePath))
        IO.File.Copy(filePath, obatch.Path & newPageDataRow.Item("filename"))
        newPageDataRow.SetParentRow(drDocumentLevel)
    End Sub

#End Region
#Region " Properties "
    'return a doucmnetfield object
    Default Public Property DataField(ByVal Fieldname As String) As Object
        Get
            ' A single match maps the field to a column named "F" plus its fieldID, so fieldID 5
            ' reads column F5. Zero matches or more than one raise the exception.
            Dim appdef() As DataRow = obatch.dsBatchDataset.Tables("ApplicationDefinition").Select("fieldname = '" & Fieldname & "'")
            If appdef.Length = 1 Then
                Return drDocumentLevel.Item("F" & appdef(0)("fieldID"))
            Else
                Throw New Exception("field " & Fieldname & " does not exist in doctype " & obatch.ApplicationID)
            End If
        End Get
        Set(ByVal value As Object)
            Dim appdef() As DataRow = obatch.dsBatchDataset.Tables("ApplicationDefinition").Select("fieldname = '" & Fieldname & "'")
            If appdef.Length = 1 Then
                drDocumentLevel.Item("F" & appdef(0)("fieldID")) = value
            Else
                Throw New Exception("field " & Fieldname & " does not exist in doctype " & obatch.ApplicationID)
            End If
        End Set
    End Property

    Public ReadOnly Property Pages() As IPagesCollection
        Get
            Dim oPagesColl As New PagesCollection
            Dim drPage As DataRow
            For Each drPage In drDocumentLevel.GetChildRows("documentpage")
                ' With an empty base path, each page's FullPath is only the relative nested folder
                ' path.
                Dim oPage As New DocumentPage(drPage, "")
                oPagesColl.Add(oPage)
            Next
            oPagesColl.SortByOrdinal()

            Return oPagesColl
        End Get
    End Property

    Public ReadOnly Property DocumentLevelData() As DataRow
        Get
            Return drDocumentLevel
        End Get
    End Property
    Public Property Ordinal() As Integer
        Get
            Return drDocumentLevel.Item("ordinal")
        End Get
        Set(ByVal Value As Integer)
            drDocumentLevel.Item("ordinal") = Value
        End Set
    End Property

    Public ReadOnly Property BatchGUID() As String
        Get
            Return obatch.GUID.ToString
        End Get
    End Property

#End Region
End Class
