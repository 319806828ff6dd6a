Imports DMCore

Public Class DMCoreTests
    <Fact>
    Public Sub QueryDefBuildsItsWhereClauseFromTheFieldsSearchValues()
        Dim app As New AppDef With {.AppID = "7"}
        ' Text with "=" becomes like: the quote is doubled and * turns into %, giving 'O''Br%'. F3
        ' has no search value, so it is selected but left out of the where clause.
        app.cAppFieldCollection.Add(New QueryField With {.FieldName = "F1", .Description = "Name", .FieldType = GetType(String), .OperatorString = "=", .SearchValue = "O'Br*"})
        app.cAppFieldCollection.Add(New QueryField With {.FieldName = "F2", .Description = "Count", .FieldType = GetType(Integer), .OperatorString = ">", .SearchValue = "12"})
        app.cAppFieldCollection.Add(New QueryField With {.FieldName = "F3", .Description = "Unused", .FieldType = GetType(Date)})
        ' The integer value 12 is written unquoted after its operator.
        Dim q As QueryDef = New DocTypeDef(app).QueryDefinition
        Assert.Equal("select document7.documentID, document7.CreateDate, Document7.F1 as [Name], Document7.F2 as [Count], Document7.F3 as [Unused] from Document7" &
                     " where Document7.F1 like 'O''Br%' and Document7.F2 > 12", q.SQLQueryStatement)
    End Sub

    <Fact>
    Public Sub OnlyATextEqualityBecomesLikeADateIsMonthDayYearAndNewValuesMakeNewQueries()
        Dim app As New AppDef With {.AppID = "7"}
        app.cAppFieldCollection.Add(New QueryField With {.FieldName = "F1", .FieldType = GetType(Integer), .OperatorString = "=", .SearchValue = "12"})
        app.cAppFieldCollection.Add(New QueryField With {.FieldName = "F2", .FieldType = GetType(String), .OperatorString = "<>", .SearchValue = "x"})
        app.cAppFieldCollection.Add(New QueryField With {.FieldName = "F3", .FieldType = GetType(Date), .OperatorString = ">", .SearchValue = "24.12.2026"})
        Dim q As QueryDef = New DocTypeDef(app).QueryDefinition
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The where clause is read under de-DE, where "24.12.2026" is day first.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            ' Only text with "=" becomes like: "<>" keeps 'x' quoted, and the date is written
            ' #month/day/year# whatever the culture.
            Assert.Equal(" where Document7.F1 = 12 and Document7.F2 <> 'x' and Document7.F3 > #12/24/2026 00:00:00#", q.SQLWhereClause)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Contains("F1 = 12 and", q.SQLPagesQuery)
        ' After ClearQueryValues and a new value "5", SQLPagesQuery is rebuilt with the new value
        ' and joined to Page7 on documentID.
        q.ClearQueryValues()
        CType(app.cAppFieldCollection(0), QueryField).SearchValue = "5"
        Assert.EndsWith(" where Document7.F1 = 5 and Document7.documentID = Page7.documentID", q.SQLPagesQuery)
    End Sub
End Class
