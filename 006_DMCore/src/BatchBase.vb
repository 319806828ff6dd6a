''' <summary>
''' A batch with its documents and pages, and the profile's field and list definitions. The table
''' order is fixed (0 Batch, 1 Document, 2 Page); the relations carry no constraints, so a file
''' written with its schema reads back into a new instance. Each field adds a column "F" &amp; FieldID
''' to Document after the five fixed ones.
''' </summary>
Public Class BatchBase
    Inherits DataSet

    ''' <summary>
    ''' The two definition tables are built from the nested typed table classes, so their rows come
    ''' back as ApplicationDefinitionRow and ListDefinitionRow. The three batch tables are plain
    ''' DataTables. Each AddTable call appends a table, so the order of these calls fixes the table
    ''' indexes.
    ''' </summary>
    Public Sub New()
        DataSetName = "BatchBase"
        ' Lower-case "transferdate" and "purgedate" are still found by "TransferDate" and the
        ' like. A DataColumnCollection lookup falls back to a case-insensitive match, and
        ' DirectExport and the tests use both spellings.
        AddTable(New DataTable("Batch"), "BatchGUID", GetType(String), "ApplicationID", GetType(Integer), "CreateDate", GetType(Date),
                 "Workstation", GetType(String), "ScanDate", GetType(Date), "transferdate", GetType(Date), "purgedate", GetType(Date))
        AddTable(New DataTable("Document"), "DocumentID", GetType(Integer), "BatchGUID", GetType(String), "Ordinal", GetType(Integer),
                 "CreateDate", GetType(Date), "TransferDate", GetType(Date))
        AddTable(New DataTable("Page"), "PageID", GetType(Integer), "DocumentID", GetType(Integer), "Ordinal", GetType(Integer),
                 "FileName", GetType(String), "TransferDate", GetType(Date), "PathID", GetType(Integer))
        ' ApplicationDefinition gets its name from its own constructor, so only the columns are
        ' passed here.
        AddTable(New ApplicationDefinitionDataTable, "FieldID", GetType(Integer), "ApplicationID", GetType(Integer), "FieldName", GetType(String),
                 "Description", GetType(String), "DataType", GetType(String), "Length", GetType(Integer), "Options", GetType(Integer),
                 "Mask", GetType(String), "DefaultValue", GetType(String), "Ordinal", GetType(Integer))
        AddTable(New ListDefinitionDataTable, "FieldID", GetType(Integer), "Ordinal", GetType(Integer), "Value", GetType(String))
        ' The seed is set before any row exists, so the first field gets FieldID 1 and therefore
        ' the Document column "F1". For example, a definition with fields "Name" and "Date" gets
        ' FieldIDs 1 and 2. After it is read back, the next NewRow gets 3, as the storage test
        ' checks.
        For Each key As DataColumn In {Document.Columns("DocumentID"), Tables("Page").Columns("PageID"), ApplicationDefinition.Columns("FieldID")}
            key.AutoIncrement = True
            key.AutoIncrementSeed = 1
        Next
        ' The relation names are the keys that callers pass to GetChildRows, for example
        ' "ApplicationDefinition_ListDefinition" for a field's list values.
        Relations.Add("batchdocument", Tables("Batch").Columns("BatchGUID"), Document.Columns("BatchGUID"), False)
        Relations.Add("documentpage", Document.Columns("DocumentID"), Tables("Page").Columns("DocumentID"), False)
        Relations.Add("ApplicationDefinition_ListDefinition", ApplicationDefinition.Columns("FieldID"), ListDefinition.Columns("FieldID"), False)
    End Sub

    ''' <summary>
    ''' The ParamArray alternates a column name and its Type. An odd count leaves the last name
    ''' without a Type, and the index i + 1 then throws. The columns are added before the table
    ''' joins the DataSet.
    ''' </summary>
    Private Sub AddTable(table As DataTable, ParamArray namesAndTypes() As Object)
        For i As Integer = 0 To namesAndTypes.Length - 1 Step 2
            table.Columns.Add(CStr(namesAndTypes(i)), CType(namesAndTypes(i + 1), Type))
        Next
        Tables.Add(table)
    End Sub

    ''' <summary>
    ''' Each read looks the table up by name, so it needs the table names set in the constructor.
    ''' </summary>
    Public ReadOnly Property Document() As DataTable
        Get
            Return Tables("Document")
        End Get
    End Property

    Public ReadOnly Property ApplicationDefinition() As DataTable
        Get
            Return Tables("ApplicationDefinition")
        End Get
    End Property

    Public ReadOnly Property ListDefinition() As DataTable
        Get
            Return Tables("ListDefinition")
        End Get
    End Property

    ''' <summary>
    ''' Overriding NewRowFromBuilder makes both NewRow and rows filled by ReadXml instances of
    ''' ApplicationDefinitionRow. This is what lets callers cast them.
    ''' </summary>
    Public Class ApplicationDefinitionDataTable
        Inherits DataTable
        Public Sub New()
            MyBase.New("ApplicationDefinition")
        End Sub
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New ApplicationDefinitionRow(builder)
        End Function
    End Class

    Public Class ListDefinitionDataTable
        Inherits DataTable
        Public Sub New()
            MyBase.New("ListDefinition")
        End Sub
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New ListDefinitionRow(builder)
        End Function
    End Class

    ''' <summary>One index field of the profile.</summary>
    Public Class ApplicationDefinitionRow
        Inherits DataRow
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' This is read-only because the AutoIncrement column assigns the value when the row is
        ''' created.
        ''' </summary>
        Public ReadOnly Property FieldID() As Integer
            Get
                ' The getters convert the stored Object implicitly. A DBNull in the column makes
                ' the conversion throw rather than return a default.
                Return Me("FieldID")
            End Get
        End Property
        Public Property ApplicationID() As Integer
            Get
                Return Me("ApplicationID")
            End Get
            Set(value As Integer)
                Me("ApplicationID") = value
            End Set
        End Property
        Public Property FieldName() As String
            Get
                Return Me("FieldName")
            End Get
            Set(value As String)
                Me("FieldName") = value
            End Set
        End Property
        Public Property DataType() As String
            Get
                Return Me("DataType")
            End Get
            Set(value As String)
                Me("DataType") = value
            End Set
        End Property
        Public ReadOnly Property Length() As Integer
            Get
                Return Me("Length")
            End Get
        End Property
        Public Property Options() As Integer
            Get
                Return Me("Options")
            End Get
            Set(value As Integer)
                Me("Options") = value
            End Set
        End Property
        Public ReadOnly Property DefaultValue() As String
            Get
                Return Me("DefaultValue")
            End Get
        End Property
        Public Property Ordinal() As Integer
            Get
                Return Me("Ordinal")
            End Get
            Set(value As Integer)
                Me("Ordinal") = value
            End Set
        End Property
        ''' <summary>
        ''' Length and DefaultValue can be null in a field's row, and their getters would throw.
        ''' Callers check these methods before reading them.
        ''' </summary>
        Public Function IsLengthNull() As Boolean
            Return IsNull("Length")
        End Function
        Public Function IsDefaultValueNull() As Boolean
            Return IsNull("DefaultValue")
        End Function
    End Class

    ''' <summary>One value of a list field.</summary>
    Public Class ListDefinitionRow
        Inherits DataRow
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' FieldID links this value to its field's row through the
        ''' ApplicationDefinition_ListDefinition relation. Ordinal gives the value's place in the
        ''' list.
        ''' </summary>
        Public Property FieldID() As Integer
            Get
                Return Me("FieldID")
            End Get
            Set(value As Integer)
                Me("FieldID") = value
            End Set
        End Property
        Public Property Ordinal() As Integer
            Get
                Return Me("Ordinal")
            End Get
            Set(value As Integer)
                Me("Ordinal") = value
            End Set
        End Property
        Public Property Value() As String
            Get
                Return Me("Value")
            End Get
            Set(value As String)
                Me("Value") = value
            End Set
        End Property
    End Class
End Class
