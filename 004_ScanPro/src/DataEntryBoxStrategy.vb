' Holds index option flags and an auto-entry switch for a data entry box, and turns those flags
' into a background color.
Imports DMCore.Definitions

Public Class DataEntryBoxStrategy
    Private _Options As IndexOptionsEnum
    Private _AutoEntryEnabled As Boolean = False
    Public Property Options() As IndexOptionsEnum
        Get
            Return _Options
        End Get
        Set(ByVal value As IndexOptionsEnum)
            _Options = value
        End Set
    End Property

    Public Property AutoEntryEnabled As Boolean
        Get
            Return _AutoEntryEnabled
        End Get
        Set(value As Boolean)
            _AutoEntryEnabled = value
        End Set
    End Property

    Public Function GetColor() As System.Drawing.Color
        ' Flags are tested in priority order, so Options with both Dependent and REQUIRED set
        ' gives Honeydew, and Options with none of the three gives White.
        If (Options And IndexOptionsEnum.Dependent) <> 0 Then
            Return Color.Honeydew
        ElseIf (Options And IndexOptionsEnum.CSR_RT_SEARCH) <> 0 Then
            Return Color.PowderBlue
        ElseIf (Options And IndexOptionsEnum.REQUIRED) <> 0 Then
            Return Color.LemonChiffon
        End If
        Return Color.White
    End Function
End Class
