''' <summary>
''' Pairs an application definition with a QueryDef built from that same definition; the query can
''' later be swapped through QueryDefinition.
''' </summary>
Public Class DocTypeDef
    Private oQueryDef As QueryDef
    Private oAppDef As AppDef

    Public Sub New(ByVal AppDefinition As AppDef)
        oAppDef = AppDefinition
        oQueryDef = New QueryDef(oAppDef)
    End Sub

    Public Property QueryDefinition() As QueryDef
        Get
            Return oQueryDef
        End Get
        Set(ByVal value As QueryDef)
            oQueryDef = value
        End Set
    End Property

    Public ReadOnly Property AppDefinition() As AppDef
        Get
            Return oAppDef
        End Get
    End Property
End Class
