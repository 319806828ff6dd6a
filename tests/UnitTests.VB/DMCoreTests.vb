Imports DMCore

Public Class DMCoreTests
    <Fact>
    Public Sub QueryDefBuildsItsWhereClauseFromTheFieldsSearchValues()
        Dim app As New AppDef With {.AppID = "7"}
        app.cAppFieldCollection.Add(New QueryField With {.FieldName = "F1", .Description = "Name", .FieldType = GetType(String), .OperatorString = "=", .SearchValue = "O'Br*"})
        app.cAppFieldCollection.Add(New QueryField With {.FieldName = "F2", .Description = "Count", .FieldType = GetType(Integer), .OperatorString = ">", .SearchValue = "12"})
        app.cAppFieldCollection.Add(New QueryField With {.FieldName = "F3", .Description = "Unused", .FieldType = GetType(Date)})
        Dim q As QueryDef = New DocTypeDef(app).QueryDefinition
        Assert.Equal("select document7.documentID, document7.CreateDate, Document7.F1 as [Name], Document7.F2 as [Count], Document7.F3 as [Unused] from Document7" &
                     " where Document7.F1 like 'O''Br%' and Document7.F2 > 12", q.SQLQueryStatement)
    End Sub
End Class
