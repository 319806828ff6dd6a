' A masked text box for one bound index field, steered by an options bitmask held in
' DataEntryStrategy. The constructor wires the binding, validation and type-check handlers before
' the binding is added. On each push from the data source, an empty field can be pre-filled with a
' value saved by the previous Validating pass, either the remembered or the incremented entry.
' After that push, auto entry is switched off. Validating can also refuse an empty required field,
' and losing focus can raise KeyReferenceLookup for the caller to resolve.
Imports DMCore
Imports DMCore.Definitions

Public Class IndexTextBox
    Inherits System.Windows.Forms.MaskedTextBox
    Implements IDataEntryBox

#Region "Class Members"
    ''' <summary>
    ''' Value offered to the next empty record. ValidateOptions sets it, and "" means nothing is
    ''' offered.
    ''' </summary>
    Private sInitialvalue As String = ""
    Private DataEntryStrategy As New DataEntryBoxStrategy
#End Region
    ''' <summary>
    ''' Carries Text, not Typed, so an empty masked box may pass its literals.
    ''' </summary>
    Public Event KeyReferenceLookup(ByVal keyvalue As String)
    ''' <summary>
    ''' The handlers are attached before the binding is added, so the first push of the bound value
    ''' already runs through them.
    ''' </summary>
    Public Sub New(ByRef TextBoxDataBinding As Binding, ByVal FieldOptions As Integer)
        AddHandler TextBoxDataBinding.BindingComplete, AddressOf BindingComplete
        ' An empty field is stored as the binding's DataSourceNullValue (DBNull), as .NET does; Mono
        ' would store "".
        AddHandler TextBoxDataBinding.Parse, Sub(binding, e) If Typed = "" Then e.Value = CType(binding, Binding).DataSourceNullValue
        Me.DataBindings.Add(TextBoxDataBinding)
        AddHandler Me.Validating, AddressOf ValidateOptions
        AddHandler TypeValidationCompleted, AddressOf IndexValidationHandler
        Options = FieldOptions
        ' Only the ReadOnly bit is tested; any other bits leave the box editable.
        Me.ReadOnly = (FieldOptions And IndexOptionsEnum.ReadOnly) <> 0
    End Sub
    Public Property Options() As Integer Implements IDataEntryBox.Options

        Get
            Return CInt(DataEntryStrategy.Options)
        End Get
        Set(ByVal Value As Integer)

            DataEntryStrategy.Options = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting BackColor writes only the base value, but reading it returns the strategy's color
    ''' once the strategy exists.
    ''' </summary>
    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            ' Mono reads it in the base constructor, before the strategy is made.
            If DataEntryStrategy Is Nothing Then Return MyBase.BackColor
            Return DataEntryStrategy.GetColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            MyBase.BackColor = Value
        End Set
    End Property

    Private Sub BindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.BindingCompleteEventArgs) Implements IDataEntryBox.BindingComplete
        ' Only data-source-to-control pushes are handled; writes back to the source are ignored.
        If e.BindingCompleteContext = System.Windows.Forms.BindingCompleteContext.ControlUpdate Then

            ' With REMEMBER set, "A12" validated on one record appears in blue on the next empty
            ' record. A record that already has a value turns black.
            If Typed = "" And DataEntryStrategy.AutoEntryEnabled Then
                Me.Text = sInitialvalue
                If Not sInitialvalue = "" Then Me.ForeColor = Color.RoyalBlue
            Else
                Me.ForeColor = Color.Black

            End If
            ' Auto entry is one-shot: it must be re-enabled through IDataEntryBox.AutoEntryEnabled
            ' before the next record loads, or no value is offered.
            DataEntryStrategy.AutoEntryEnabled = False
            Me.Enabled = True
        End If
    End Sub
    Private Sub ValidateOptions(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Implements IDataEntryBox.ValidateOptions
        ' Cancelling Validating keeps the focus here until a value is typed.
        If (DataEntryStrategy.Options And IndexOptionsEnum.OPT_INDEX_REQUIRE) Then
            If Typed = "" Then e.Cancel = True
        End If
        ' REMEMBER wins when both bits are set. With INCREMENT, Val reads the leading number, so
        ' "41" offers "42" and "7B" offers "8".
        If (DataEntryStrategy.Options And IndexOptionsEnum.OPT_INDEX_REMEMBER) Then
            sInitialvalue = Typed

        ElseIf (DataEntryStrategy.Options And IndexOptionsEnum.OPT_INDEX_INCREMENT) Then
            sInitialvalue = Val(sender.text) + 1
        End If

    End Sub

    Private Sub IndexValidationHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.TypeValidationEventArgs)
        ' Empty input is never reported as a bad type; only ValidateOptions rules on emptiness.
        If Typed = "" Then Exit Sub
        If Not e.IsValidInput Then
            If ValidatingType Is GetType(System.Single) Then
                MessageBox.Show(Me, "The data you entered is not a valid number. Please enter a valid number.", "Type validation failed.")
            ElseIf ValidatingType Is GetType(System.Boolean) Then
                MessageBox.Show(Me, "The data you entered is not a valid true/false value. Please enter either true or false.", "Type validation failed.")
            Else
                MessageBox.Show(Me, "The data you entered is not a valid " & ValidatingType.ToString & " value. Please enter a valid value.", "Type validation failed.")
            End If
            ' Cancel keeps the focus in the box so the entry can be corrected.
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' The typed text, "" when nothing is typed: under Mono an empty masked box's Text is the
    ''' mask's literals (LL-000 gives "  -").
    ''' </summary>
    Private ReadOnly Property Typed() As String
        Get
            ' No assigned edit position means nothing was typed, whatever literals Text shows.
            ' Without a provider, Text is used as is.
            If MaskedTextProvider IsNot Nothing AndAlso MaskedTextProvider.AssignedEditPositionCount = 0 Then Return ""
            Return Text
        End Get
    End Property

    Private Sub FieldLostFocus() Handles Me.LostFocus
        If DataEntryStrategy.Options And IndexOptionsEnum.OPT_INDEX_KEYREF Then
            RaiseEvent KeyReferenceLookup(Me.Text)
        End If
    End Sub
    Private Property AutoEntryEnabled() As Boolean Implements IDataEntryBox.AutoEntryEnabled
        Get
            Return DataEntryStrategy.AutoEntryEnabled
        End Get
        Set(ByVal Value As Boolean)
            DataEntryStrategy.AutoEntryEnabled = Value
        End Set
    End Property
End Class
