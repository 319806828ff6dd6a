''' <summary>
''' Shows a batch as a tree of document nodes, each holding its data row in Tag, with one page node
''' per child row of the "documentpage" relation, sorted by the ordinal comparer. Node order is what
''' sets each row's "Ordinal" column. Inserting, moving or deleting nodes is followed by
''' renumbering, so each ordinal equals the node's index plus one. The label field is shared by
''' every document node.
''' </summary>
Public Class BatchGridColumnStyle
End Class

Public Class BatchViewDoc
    Inherits System.Windows.Forms.TreeNode

    Private BatchPath As String
    Public Shared sDisplayField As String

    Public Sub New(ByRef drDocument As System.Data.DataRow, ByVal sPath As String, ByVal DisplayField As String)
        MyBase.New()

        ' The field is shared, so the most recently built node picks the label field for all
        ' nodes. A missing column falls back to "F1".
        If drDocument.Table.Columns.Contains(DisplayField) = True Then
            sDisplayField = DisplayField
        Else
            sDisplayField = "F1"
        End If
        BatchPath = sPath
        Me.Tag = drDocument
        RefreshText()
        Dim dr As System.Data.DataRow
        Dim drs = drDocument.GetChildRows("documentpage")
        Dim oComp As New DMCore.OrdinalComparer
        System.Array.Sort(drs, oComp)
        For Each dr In drs
            Dim doc As New BatchViewPage(dr, sPath)
            Me.Nodes.Add(doc)
        Next

    End Sub

    Public Sub PutPageNode(ByVal DestinationIndex As Long, ByRef PageNode As BatchViewPage)
        ' -1 appends, and earlier pages keep their numbers, so only the new page is renumbered. An
        ' insert shifts the later pages, so all of them are renumbered. For example, inserting at
        ' 1 among three pages renumbers them 1 to 4.
        If DestinationIndex = -1 Then
            Me.Nodes.Add(PageNode)
        Else
            Me.Nodes.Insert(DestinationIndex, PageNode)
        End If
        PageNode.Tag.SetParentRow(Me.Tag)
        If DestinationIndex = -1 Then
            PageNode.RefreshOrdinal()
        Else
            RefreshPages()
        End If
    End Sub

    Public Sub Drop(ByRef pagenode As BatchViewPage, ByVal bRefresh As Boolean)
        Dim BatchDest As BatchViewDoc = pagenode.Parent
        Dim bIsSamePage As Boolean
        ' The parent row is reassigned only when the page comes from another document. The page
        ' always goes to the end.
        If Me.Index = pagenode.Parent.Index Then
            bIsSamePage = True
        Else
            bIsSamePage = False
        End If
        pagenode.Remove()
        Me.Nodes.Add(pagenode)
        If bIsSamePage = False Then
            pagenode.Tag.SetParentRow(Me.Tag)
        End If
        If bRefresh = True Then
            RefreshPages()
        End If
    End Sub


    Public Sub RefreshPages()
        Dim pagenode As BatchViewPage
        For Each pagenode In Me.Nodes
            pagenode.RefreshOrdinal()
        Next
    End Sub

    Public Sub RefreshOrdinal()
        ' Index 0 gives ordinal 1.
        Me.Tag.item("Ordinal") = Me.Index + 1
        RefreshText()
    End Sub

    Public Sub RefreshText()
        ' A null, empty or unset field shows "document" plus the ordinal.
        If sDisplayField <> vbNullString Then
            If Me.Tag.Item(sDisplayField) Is System.DBNull.Value Then
                Me.Text = "document " & Me.Tag.item("Ordinal")
            Else
                If Me.Tag.item(sDisplayField).ToString = "" Then
                    Me.Text = "document " & Me.Tag.item("Ordinal")
                Else
                    Me.Text = Me.Tag.Item(sDisplayField)
                End If
            End If
        Else
            Me.Text = "document " & Me.Tag.item("Ordinal")
        End If
    End Sub

    Public Sub Delete()
        Dim iint As Integer
        For iint = 0 To Me.Nodes.Count - 1
            Dim pagenode As BatchViewPage = Me.Nodes(0)
            pagenode.Delete()
        Next
        ' The node goes before its row, which its removal still reads; the documents left are
        ' numbered again.
        Dim tree As TreeView = Me.TreeView
        Me.Remove()
        Me.Tag.Delete()
        ' The tree is read before Remove, because Remove detaches the node from its TreeView.
        For Each doc As BatchViewDoc In tree.Nodes
            doc.RefreshOrdinal()
        Next
    End Sub
End Class
