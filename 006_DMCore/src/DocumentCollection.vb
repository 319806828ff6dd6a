''' <summary>
''' Holds typed collections and wrappers over page DataRows. DocumentsCollection stores
''' BatchDocument objects and checks indexes. PagesCollection and PagesBaseCollection are ArrayLists
''' that sort using the comparer of DocumentPage or PageBase, each comparing the row's "ordinal"
''' column. DocumentPage and PageBase read and write their row's columns directly, so every change
''' lands in the owning DataSet. DocumentPage also builds the page's file name and nested storage
''' path from its page ID. OrdinalComparer compares raw DataRows by Ordinal.
''' </summary>
Public Class DocumentsCollection : Inherits CollectionBase


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub Add(ByVal item As BatchDocument)
        MyBase.List.Add(item)
    End Sub


    ''' <summary>
    ''' Any index outside 0 to Count minus 1 raises ArgumentOutOfRangeException before the list is
    ''' touched.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > MyBase.Count - 1 Or index < 0 Then
            Throw New ArgumentOutOfRangeException("Index out of range")
        Else
            Me.List.RemoveAt(index)
        End If
    End Sub
    Default Public Property Item(ByVal index As Integer) As BatchDocument
        Get
            Try
                If index > MyBase.Count - 1 Or index < 0 Then
                    Throw New ArgumentOutOfRangeException("Index out of range")
                Else
                    Return CType(MyBase.List.Item(index), BatchDocument)
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Get
        Set(ByVal Value As BatchDocument)
            ' The setter does no check of its own and relies on the underlying list to reject a
            ' bad index.
            MyBase.List.Item(index) = Value
        End Set
    End Property


End Class

''' <summary>
''' Because this extends IList, callers can also use the untyped list members on top of these typed
''' ones.
''' </summary>
Public Interface IPagesCollection : Inherits System.Collections.IList
    Sub SortByOrdinal()
    Function Add(ByVal oPage As IPage) As Integer
    Sub Remove(ByVal opage As IPage)
End Interface

Public Class PagesCollection : Inherits ArrayList : Implements IPagesCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub SortByOrdinal() Implements DMCore.IPagesCollection.SortByOrdinal
        Me.Sort(DocumentPage.SortByOrdinal)
    End Sub
    ''' <summary>
    ''' The page is appended, and 0 is returned whatever position it takes.
    ''' </summary>
    Public Function Add(ByVal oPage As DMCore.IPage) As Integer Implements DMCore.IPagesCollection.Add
        MyBase.Add(oPage)
        Return 0
    End Function
    Public Sub Remove(ByVal oPage As DMCore.IPage) Implements DMCore.IPagesCollection.Remove
        MyBase.Remove(oPage)
    End Sub
End Class

Public Class OrdinalComparer : Implements IComparer

    ''' <summary>
    ''' Both items must be DataRows with a numeric Ordinal; a DBNull ordinal fails the conversion to
    ''' Long.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        Dim xrow As DataRow = CType(x, DataRow)
        Dim yrow As DataRow = CType(y, DataRow)

        Dim xWeight As Long = xrow("Ordinal")
        Dim yWeight As Long = yrow("Ordinal")

        Return xWeight.CompareTo(yWeight)

    End Function

End Class


Public Interface IPage
    Property Ordinal() As Integer
    Property FullPath() As String
End Interface

  
 
Public Class DocumentPage : Implements IPage
    Private sBasePath As String
    Private drPageDataRow As DataRow


    ''' <summary>
    ''' A trailing backslash is added to a non-empty base path. An empty path leaves the base unset,
    ''' so FullPath starts at the first folder level.
    ''' </summary>
    Public Sub New(ByVal pageData As DataRow, ByVal sPath As String)
        drPageDataRow = pageData
        If sPath <> "" Then
            If Not sPath.EndsWith("\") Then
                sPath &= "\"
            End If
            sBasePath = sPath
        End If
    End Sub

    Public Shared Function SortByOrdinal() As IComparer
        Return New SortOrdinalHelper
    End Function

    Private Class SortOrdinalHelper : Implements IComparer

        ''' <summary>
        ''' Ordinals 2 and 5 return -1, so the page with the lower ordinal sorts first.
        ''' </summary>
        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim pageA As DocumentPage = CType(a, DocumentPage)
            Dim pageB As DocumentPage = CType(b, DocumentPage)

            If pageA.Ordinal < pageB.Ordinal Then
                Return -1
            ElseIf pageA.Ordinal > pageB.Ordinal Then
                Return 1
            Else
                Return 0
            End If
        End Function
    End Class

    ''' <summary>
    ''' The file is deleted before the row, so if the file deletion throws, the row stays in place.
    ''' </summary>
    Public Sub delete()
        IO.File.Delete(Me.FullPath)
        drPageDataRow.Delete()
    End Sub

    Public Property Ordinal() As Integer Implements IPage.Ordinal
        Get
            Return drPageDataRow.Item("ordinal")
        End Get
        Set(ByVal Value As Integer)
            drPageDataRow.Item("ordinal") = Value
        End Set
    End Property

    Public Property FileNumber() As Integer
        Get
            Return drPageDataRow.Item("PageID")
        End Get
        Set(ByVal Value As Integer)
            drPageDataRow.Item("PageID") = Value
        End Set
    End Property

    Public Property PageTitle() As String
        Get
            Return "Page " & Me.Ordinal
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Only the extension of the stored name is kept, and the rest comes from PageID. For example,
    ''' PageID 42 with a stored "scan.jpg" gives "00000042.jpg", while an empty or null stored name
    ''' gives "00000042.tif".
    ''' </summary>
    Public Property FileName() As String
        Get
            If drPageDataRow.Item("FileName").ToString <> "" Then
                Return Trim(Format(FileNumber, "00000000") & IO.Path.GetExtension(drPageDataRow.Item("FileName").ToString.Trim))
            End If
            Return Trim(Format(FileNumber, "00000000") & ".tif")
        End Get
        Set(ByVal Value As String)
            drPageDataRow.Item("FileName") = Value
        End Set
    End Property

    Public Property TransferDate()
        Get
            Return drPageDataRow.Item("TransferDate")
        End Get
        Set(ByVal Value)
            drPageDataRow.Item("TransferDate") = Value
        End Set
    End Property

    Public Property FullPath() As String Implements IPage.FullPath
        Get
            ' The first three digit pairs of the file name become folders, so "12345678.tif"
            ' resolves to base\12\34\56\12345678.tif. The setter ignores any value.
            Return Trim(sBasePath & Left(FileName, 2) & "\" & Mid(FileName, 3, 2) & "\" & Mid(FileName, 5, 2) & "\" & FileName)
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Property PathID() As Integer
        Get
            Return drPageDataRow.Item("PathID")
        End Get
        Set(ByVal Value As Integer)
            drPageDataRow.Item("PathID") = Value
        End Set
    End Property

End Class

Public Class DocumentBase : Implements IDocument
    Private drDocumentLevel As System.Data.DataRow
#Region " Constructors "
    Public Sub New(ByVal documentDataRow As System.Data.DataRow)
        drDocumentLevel = documentDataRow
    End Sub
#End Region
#Region " Properties "

    ''' <summary>
    ''' Works like BatchDocument.Pages but wraps each row in PageBase. The row's DataSet must define
    ''' the "documentpage" relation.
    ''' </summary>
    Public ReadOnly Property Pages() As DMCore.IPagesCollection Implements DMCore.IDocument.Pages
        Get
            Dim oPagesColl As New PagesBaseCollection
            Dim drPage As DataRow
            For Each drPage In drDocumentLevel.GetChildRows("documentpage")
                Dim oPage As New PageBase(drPage)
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

#End Region
End Class

Public Class PageBase : Implements IPage
    Private drPageDataRow As DataRow


    Public Sub New(ByVal pageData As DataRow)
        drPageDataRow = pageData
    End Sub

    Public Shared Function SortByOrdinal() As IComparer
        Return New SortOrdinalHelper
    End Function

    Private Class SortOrdinalHelper : Implements IComparer

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim pageA As PageBase = CType(a, PageBase)
            Dim pageB As PageBase = CType(b, PageBase)

            If pageA.Ordinal < pageB.Ordinal Then
                Return -1
            ElseIf pageA.Ordinal > pageB.Ordinal Then
                Return 1
            Else
                Return 0
            End If
        End Function
    End Class


    Public Property Ordinal() As Integer Implements IPage.Ordinal
        Get
            Return drPageDataRow.Item("ordinal")
        End Get
        Set(ByVal Value As Integer)
            drPageDataRow.Item("ordinal") = Value
        End Set
    End Property

    Public Property FileNumber() As Integer
        Get
            Return drPageDataRow.Item("PageID")
        End Get
        Set(ByVal Value As Integer)
            drPageDataRow.Item("PageID") = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike DocumentPage, this returns the stored name unchanged.
    ''' </summary>
    Public Property FileName() As String
        Get
            Return drPageDataRow("FileName").ToString
        End Get
        Set(ByVal Value As String)
            drPageDataRow.Item("FileName") = Value
        End Set
    End Property
    Public Property TransferDate()
        Get
            Return drPageDataRow.Item("TransferDate")
        End Get
        Set(ByVal Value)
            drPageDataRow.Item("TransferDate") = Value
        End Set
    End Property
    Public Property FullPath() As String Implements IPage.FullPath
        Get
            Return "fullpath fix me"
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

End Class


Public Class PagesBaseCollection : Inherits ArrayList : Implements IPagesCollection

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The PageBase comparer casts every item, so the list must hold only PageBase pages for the
    ''' sort to succeed.
    ''' </summary>
    Public Sub SortByOrdinal() Implements IPagesCollection.SortByOrdinal
        Me.Sort(PageBase.SortByOrdinal)
    End Sub
    Public Function Add(ByVal oPage As IPage) As Integer Implements IPagesCollection.Add
        MyBase.Add(oPage)
    End Function
    Public Sub Remove(ByVal oPage As IPage) Implements IPagesCollection.Remove
        MyBase.Remove(oPage)
    End Sub

End Class
