''' <summary>
''' Builds the SQL text that searches one application's documents and their pages, using the fields
''' in the AppDef's cAppFieldCollection. GenerateQueryStatements writes every table name with a {0}
''' placeholder and adds a condition only for fields that have a search value. At the end it
''' substitutes AppID into all four strings with String.Format. The properties build the statements
''' lazily on first read and then reuse the cached text. ClearQueryValues empties the search values
''' and the select caches, so the next read rebuilds. A separate full-text query is formed from
''' FulltextParameter alone.
''' </summary>
Public Class QueryDef
    Private sSQLSelectClause As String = ""
    Private sSQLWhereClause As String = ""
    Private sFullTextParameter As String = ""
    Private sSQLSelectPage As String = ""
    Private sSQLWherePageClause As String = ""
    Private oAppDef As AppDef

    Public Sub New(ByRef ApplicationDefinition As AppDef)
        oAppDef = ApplicationDefinition
    End Sub

    ''' <summary>
    ''' A worked example for a String field with operator "=" and search value "ab*": the star
    ''' becomes "%", the text becomes "'ab%", and the " = " is swapped for " like ". The value
    ''' already ends in "%" and the closing quote follows, giving "Document{0}.Name like 'ab%'". The
    ''' value "ab" gains a trailing "%" instead, so an equality test on text acts as a prefix match.
    ''' </summary>
    Private Sub GenerateQueryStatements()
        sSQLSelectClause = "select document{0}.documentID, document{0}.CreateDate"
        sSQLSelectPage = "select page{0}.documentid, page{0}.pageid, Format(pageid,'00000000') & '.txt' AS filename"
        sSQLWhereClause = ""
        sSQLWherePageClause = ""
        Dim q As QueryField

        For Each q In oAppDef.cAppFieldCollection
            sSQLSelectClause &= ", Document{0}." & q.FieldName & " as [" & q.Description & "]"
            'only add to where clause if populated.
            If q.SearchValue IsNot Nothing AndAlso q.SearchValue.ToString <> "" Then
                If sSQLWhereClause = "" Then
                    sSQLWhereClause &= " where "
                Else
                    sSQLWhereClause &= " and "
                End If
                ' This marks where the current field's condition starts, so the later search for "
                ' = " finds this field's operator and not one from an earlier condition.
                Dim conditionAt As Integer = sSQLWhereClause.Length
                sSQLWhereClause &= "Document{0}." & q.FieldName & " " & q.OperatorString & " "

                Select Case q.FieldType.Name
                    Case "String"
                        ' Braces are doubled, as the clause goes through String.Format below.
                        sSQLWhereClause &= "'" & q.SearchValue.ToString.Replace("'", "''").Replace("*", "%").Replace("{", "{{").Replace("}", "}}")
                        'test this condition for equality and replace it with like
                        If Trim(q.OperatorString) = "=" Then
                            Dim at As Integer = sSQLWhereClause.IndexOf(" = ", conditionAt)
                            sSQLWhereClause = sSQLWhereClause.Remove(at, 3).Insert(at, " like ")
                            If sSQLWhereClause.EndsWith("%") = False Then
                                sSQLWhereClause &= "%"
                            End If
                        End If
                        sSQLWhereClause &= "'"
                    Case "Int32", "Int16", "Long", "Decimal"
                        ' Val reads leading digits only, so "12abc" gives 12 and text with no
                        ' leading number gives 0. The number goes into the clause unquoted.
                        sSQLWhereClause &= Val(q.SearchValue.ToString)
                    Case "DateTime"
                        ' A date literal is read as month/day/year whatever the culture.
                        sSQLWhereClause &= "#" & CDate(q.SearchValue.ToString).ToString(Globalization.CultureInfo.InvariantCulture) & "#"
                    Case Else
                        ' Any other field type stops the whole build with an exception.
                        Throw New Exception("Error building query: Data Type " & q.FieldType.Name & " not supported")
                End Select

            End If
        Next
        sSQLSelectClause &= " from Document{0}"
        sSQLSelectPage &= " from Document{0}, Page{0}"
        ' The page query reuses the document search conditions and then joins each page to its
        ' document. The join is added with "where" or "and" depending on whether any condition was
        ' written.
        sSQLWherePageClause = sSQLWhereClause
        If sSQLWherePageClause = "" Then
            sSQLWherePageClause &= " where "
        Else
            sSQLWherePageClause &= " and "
        End If
        sSQLWherePageClause &= "Document{0}.documentID = Page{0}.documentID"

        ' This is the step that turns {0} into the application ID, for example "from Document7"
        ' for AppID 7. Literal braces in search values must already be doubled, or Format would
        ' misread them.
        sSQLSelectClause = String.Format(sSQLSelectClause, oAppDef.AppID)
        sSQLWhereClause = String.Format(sSQLWhereClause, oAppDef.AppID)
        sSQLSelectPage = String.Format(sSQLSelectPage, oAppDef.AppID)
        sSQLWherePageClause = String.Format(sSQLWherePageClause, oAppDef.AppID)
    End Sub

    ''' <summary>
    ''' Setting SearchValue to Nothing goes through QueryField's trimming setter, which leaves an
    ''' empty string; generation treats an empty string as no search value.
    ''' </summary>
    Public Sub ClearQueryValues()
        sSQLSelectClause = ""
        sSQLWhereClause = ""
        sSQLSelectPage = ""
        sFullTextParameter = ""
        For Each qu As QueryField In oAppDef.cAppFieldCollection
            qu.SearchValue = Nothing
        Next
    End Sub

    Public ReadOnly Property SQLQueryStatement() As String
        Get
            ' The statement is built once and cached. Changing search values alone does not
            ' rebuild it, so ClearQueryValues must run first.
            If sSQLSelectClause = "" Then
                GenerateQueryStatements()
            End If
            Return sSQLSelectClause & sSQLWhereClause
        End Get
    End Property

    Public ReadOnly Property SQLSelectClause() As String
        Get
            If sSQLSelectClause = "" Then
                GenerateQueryStatements()
            End If
            Return sSQLSelectClause
        End Get
    End Property

    Public ReadOnly Property SQLWhereClause() As String
        Get
            ' When no field has a search value the where clause stays empty, so each read of this
            ' property rebuilds all the statements.
            If sSQLWhereClause = "" Then
                GenerateQueryStatements()
            End If
            Return sSQLWhereClause
        End Get
    End Property

    Public Property FulltextParameter() As String
        Get
            Return sFullTextParameter
        End Get
        Set(ByVal value As String)
            sFullTextParameter = Trim(value)
        End Set
    End Property

    Public ReadOnly Property FullTextQueryString() As String
        Get
            ' Single quotes are doubled so the term stays inside its literals; for example, O'Neil
            ' becomes O''Neil. The same term feeds both the free-text match and the wildcard
            ' file-name match.
            Return String.Format("Select PATH, FILENAME FROM SCOPE() where FREETEXT('{0}') OR CONTAINS(Filename,'*{0}*') order by filename", Replace(FulltextParameter, "'", "''"))
        End Get
    End Property

    Public ReadOnly Property SQLPagesQuery()
        Get
            If sSQLSelectPage = "" Then
                GenerateQueryStatements()
            End If
            Return sSQLSelectPage & sSQLWherePageClause
        End Get
    End Property

    Public ReadOnly Property AppDefinitino() As AppDef
        Get
            Return oAppDef
        End Get
    End Property
End Class

''' <summary>
''' Adds an operator and a search value to an application field; QueryDef reads both when it builds
''' its where clause.
''' </summary>
Public Class QueryField : Inherits AppField
    Private oValue As Object
    Private sOperator As String

    Public Sub New()
    End Sub

    Public Property OperatorString() As String
        Get
            Return sOperator
        End Get
        Set(ByVal value As String)
            sOperator = value
        End Set
    End Property

    Public Property SearchValue() As Object
        Get
            Return oValue
        End Get
        Set(ByVal value As Object)
            ' Any value is converted to text and trimmed before it is stored, so it is always read
            ' back as a String.
            oValue = Trim(CStr(value))
        End Set
    End Property
End Class
