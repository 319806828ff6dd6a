Imports System.io
Imports DMCore.Definitions
Imports System.Globalization
Imports System.Windows.Forms
Imports System.Drawing
Imports ZaldeRix
Class DataRowComparer
    Implements System.Collections.IComparer

    ''' <summary>
    ''' Sorts page rows by Ordinal, ascending. Each row's Ordinal must hold a value convertible
    ''' to Long.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

        Dim Row1 As DataRow = x
        Dim Row2 As DataRow = y
        Dim Ord1 As Long = Row1("Ordinal")
        Dim Ord2 As Long = Row2("Ordinal")

        Return Ord1.CompareTo(Ord2)

    End Function
End Class

''' <summary>
''' Tree node representing a single page of a batch document
''' </summary>
''' <remarks></remarks>
Public Class BatchViewPage
    Inherits System.Windows.Forms.TreeNode

    Friend BatchPath As String

    Public Sub New(ByRef drPage As DataRow, ByVal spath As String)
        BatchPath = spath
        ' A trailing backslash is added so Filepath and ThumbnailPath can append a bare file
        ' name.
        If Not BatchPath.EndsWith("\") Then
            BatchPath &= "\"
        End If
        Me.Tag = drPage
        UpdateUI()
    End Sub

    Public Sub New(ByRef dtPageTable As DataTable, ByVal spath As String)
        BatchPath = spath
        If Not BatchPath.EndsWith("\") Then
            BatchPath &= "\"
        End If
        Dim drPage As DataRow = dtPageTable.NewRow()
        ' The row is added to the table here and becomes this node's Tag, so the node has a
        ' row even before it is placed in the tree.
        drPage("Ordinal") = Me.Index + 1
        dtPageTable.Rows.Add(drPage)
        Me.Tag = drPage
    End Sub

    Private Sub UpdateUI()
        ' Example: ordinal 7 gives "Page   7". Padding to four characters keeps labels aligned
        ' up to 9999 pages.
        Me.Text = "Page" & Me.Tag.item("Ordinal").ToString().PadLeft(4, " "c)
        'Pages whose image file is missing are flagged in red
        If Not File.Exists(Filepath) And Me.Tag.item("filename").ToString() <> "" Then
            Me.BackColor = Color.Red
            Me.ForeColor = Color.White
        End If
    End Sub

    Public Sub Delete()
        ' The parent is read first because Remove clears it, and the document still has to
        ' renumber its remaining pages.
        Dim docNode As BatchViewDoc = CType(Me.Parent, BatchViewDoc)
        If File.Exists(Filepath) Then
            Kill(Filepath)
        End If
        If File.Exists(ThumbnailPath) Then
            Kill(ThumbnailPath)
        End If
        Me.Tag.delete()
        Me.Remove()
        docNode.RefreshPages()
    End Sub

    Public Sub RefreshOrdinal()
        ' Ordinals are 1-based positions within the parent: the third page gets 3.
        Me.Tag.item("Ordinal") = Me.Index + 1
        UpdateUI()
    End Sub

    Public Sub Drop(ByRef pagenode As BatchViewPage)
        ' The source document is captured before Remove, since the dragged node loses its
        ' parent then.
        Dim sourceDoc As BatchViewDoc = CType(pagenode.Parent, BatchViewDoc)
        ' Documents are compared by their position in the tree.
        Dim sameDoc As Boolean = Me.Parent.Index = pagenode.Parent.Index
        If pagenode IsNot Me Then
            pagenode.Remove()
            ' Inserting at the target's index places the dragged page just before the target
            ' page. Dropping a page on itself does nothing.
            Me.Parent.Nodes.Insert(Me.Index, pagenode)
            If Not sameDoc Then
                ' A move across documents also re-parents the data row under the target
                ' document's row and renumbers the source document as well.
                pagenode.Tag.SetParentRow(Me.Parent.Tag)
                sourceDoc.RefreshPages()
            End If
            CType(Me.Parent, BatchViewDoc).RefreshPages()
        End If
    End Sub

    Friend ReadOnly Property Filepath() As String
        Get
            Return BatchPath & Me.Tag.item("filename").ToString()
        End Get
    End Property

    Public Sub AddThumbnailImage(ByVal skey As String, ByVal oImage As Image)
        ' Mono's image list copies an image only once its handle exists; the caller disposes it.
        Dim imageListHandle As IntPtr = Me.TreeView.ImageList.Handle
        ' Replacing an existing key keeps one image per page file when thumbnails are rebuilt.
        If Me.TreeView.ImageList.Images.ContainsKey(skey) Then
            Me.TreeView.ImageList.Images(Me.TreeView.ImageList.Images.IndexOfKey(skey)) = oImage
        Else
            Me.TreeView.ImageList.Images.Add(skey, oImage)
        End If
        Me.ImageKey = skey
        Me.SelectedImageKey = skey
    End Sub

    Public Sub ShowThumbnail(ByVal forceRefresh As Boolean)
        Dim thumbImage As Image = Nothing
        If File.Exists(ThumbnailPath) And Not forceRefresh Then
            ' Files are read and written through streams: Mono's GDI+ takes a path as it is, and
            ' the batch paths end in a backslash.
            thumbImage = Image.FromStream(New MemoryStream(File.ReadAllBytes(ThumbnailPath)))
        ElseIf File.Exists(Filepath) Then
            Dim pageImage As Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(Filepath)))
            ' Thumbnails are 80 by 110 pixels and cached as JPEG beside the page, so later
            ' calls without forceRefresh read the cache instead of the full image.
            thumbImage = pageImage.GetThumbnailImage(80, 110, New Image.GetThumbnailImageAbort(AddressOf getThumbNailCallback), IntPtr.Zero)
            Using thumbFile As New FileStream(ThumbnailPath, FileMode.Create)
                thumbImage.Save(thumbFile, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
            pageImage.Dispose()
        End If
        ' Without thumbnails shown the tree has no image list; the cached file is still renewed.
        If thumbImage Is Nothing OrElse Me.TreeView.ImageList Is Nothing Then Exit Sub
        ' Invoke runs AddThumbnailImage on the UI thread and waits for it. This lets the
        ' method run on a worker thread, and the dispose below happens only after the image
        ' list has been updated. The key is the page's file name.
        Me.TreeView.Invoke(New AddImageListItemDelegate(AddressOf AddThumbnailImage), New Object() {Me.Tag.item("filename").ToString(), thumbImage})
        thumbImage.Dispose()
    End Sub

    ''' <summary>
    ''' Required by the GetThumbnailImage signature; it always returns True.
    ''' </summary>
    Private Function getThumbNailCallback() As Boolean
        Return True
    End Function

    Private ReadOnly Property ThumbnailPath() As String
        Get
            ' Example: file name 0001.tif gives BatchPath & "0001-tn.jpg". Pages whose names
            ' differ only by extension map to the same thumbnail.
            Return BatchPath & Path.GetFileNameWithoutExtension(Filepath) & "-tn.jpg"
        End Get
    End Property

    Public Delegate Sub AddImageListItemDelegate(ByVal sKey As String, ByVal oImage As Image)
End Class

''' <summary>
''' Override System.Windows.Forms.Datapicker to change erase background behavior
''' </summary>
''' <remarks></remarks> 
Public Class DatePicker
    Inherits System.Windows.Forms.DateTimePicker
    Implements IDataEntryBox
    Private dInitialvalue As Date
    Private DataEntryStrategy As DataEntryBoxStrategy
    Const WM_ERASEBKGND As Integer = &H14
    '
    ' PROPERTIES INHERITED FROM ANYDATAENTRY INTERFACE
    '
    Public Property Options() As Integer Implements IDataEntryBox.Options
        Get
            Return DataEntryStrategy.Options
        End Get
        Set(ByVal Value As Integer)
            DataEntryStrategy.Options = Value
        End Set
    End Property
    '
    '
    ' CONSTRUCTOR- SETS DATE FORMAT AND BINDS TO DATA SOURCE
    '
    Public Sub New(ByRef dateBoxDataBinding As System.Windows.Forms.Binding, ByVal FieldOptions As Integer)

        MyBase.New()
        DataEntryStrategy = New DataEntryBoxStrategy
        Me.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.CustomFormat = "MM/dd/yyyy"
        'Set Binding Event handlers
        AddHandler dateBoxDataBinding.BindingComplete, AddressOf BindingComplete
        ' Values reach the data row only when the control validates, which is why the key and
        ' auto-entry paths call WriteValue themselves.
        dateBoxDataBinding.DataSourceUpdateMode = DataSourceUpdateMode.OnValidation
        ' 1/1/1753 stands for a blank date. A DBNull in the record shows as this value, and
        ' the value maps back to DBNull.Value when written. Every blank check in this class
        ' compares against this same literal, so they must change together.
        dateBoxDataBinding.NullValue = #1/1/1753#
        dateBoxDataBinding.DataSourceNullValue = DBNull.Value
        ' Mono writes the NullValue itself, not DataSourceNullValue.
        AddHandler dateBoxDataBinding.Parse, Sub(binding, e) If #1/1/1753#.Equals(e.Value) Then e.Value = DBNull.Value
        AddHandler Me.Validating, AddressOf ValidateOptions
        '(we set binding event first here because 
        'adding to the DataBindings list automatically creates
        'a binding and saves our registered binding event handlers)
        Me.DataBindings.Add(dateBoxDataBinding)
        'Set Options
        Me.Options = FieldOptions
    End Sub

    '
    ' EVENT HANDLERS FOR AUTO=ENTRY
    '

    Private Sub BindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.BindingCompleteEventArgs) Implements IDataEntryBox.BindingComplete
        'Display color for auto-entry is set here and default color is set here.
        'Default colors are set once the field has been tabbed into but before data is entered in it
        'AutoEntryColor is set in response to a binding complete event when the data is transfered 
        'from the data record to the list control or std control
        If CType(e, BindingCompleteEventArgs).BindingCompleteContext = System.Windows.Forms.BindingCompleteContext.ControlUpdate Then
            Me.CustomFormat = "MM/dd/yyyy"
            ' And binds tighter than Or, so this reads as (blank and a remembered date) or
            ' (auto-entry on and a remembered date). Date.MinValue in dInitialvalue means
            ' there is nothing to repeat.
            If Me.Value = #1/1/1753# And dInitialvalue <> Date.MinValue Or Me.DataEntryStrategy.AutoEntryEnabled And dInitialvalue <> Date.MinValue Then
                Me.Value = dInitialvalue
                ' The binding only writes on validation, so the repeated date is pushed into
                ' the new record here.
                Me.DataBindings.Item(0).WriteValue()
                Me.ForeColor = Color.RoyalBlue
                ' The auto-entry flag is cleared only when a date was actually repeated.
                Me.DataEntryStrategy.AutoEntryEnabled = False
            End If
            'Here we check for null date values which are set to value= #1/1/1753 so that the date picker can display a non-date value while preserving the state of the datebox. it will not be set to null until something specifically sets it to DBNull.Value This mechanism will avoid 'Null' value exceptions
            If Me.Value = #1/1/1753# Then
                ' A single-space format renders the field blank. The Text then equals " ",
                ' which ValidateOptions tests for.
                Me.CustomFormat = " "
            End If
            'Text Box should be disabled until data is bound at the first BindingComplete event
            Me.Enabled = True
        End If
    End Sub
    Private Sub dtdropdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DropDown
        'Event handler for cases when user clicks control to show dropdown menu
        If Me.Value = #1/1/1753# Then
            Me.CustomFormat = "MM/dd/yyyy"
            Me.Value = Date.Today
            ' These keystrokes are also only queued, and they run after this handler has
            ' replaced the blank with today's date.
            System.Windows.Forms.SendKeys.Send("%{F4}")
            System.Windows.Forms.SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub dtKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'Event handler for Key events.  We use our own logic here instead of 
        'the default behavior for the control so that we can treat a null date in
        'a special way. Rather than being disallowed, when the data entry clerk tries to edit
        'the control which is supposed to be blank the control is converted to an edit mask box and a virgin date is displayed-today's date
        'Unlike the built in behavior where only selected fields within the date control can be written to a text box, this 
        'implementation lets operator edit directly.  It also has the simplifying implication that it will record any 
        'change, not just changes that focus on the four date fields used in the built-in date picker

        'Delete is equivalent to the space character and sets the value to null (
        If e.KeyCode = Keys.Delete Then
            Me.CustomFormat = " "
            Me.Value = #1/1/1753#
            'no writevalue is required here-since it ends up doing nothing because 
            'bindingManger.suspend will be active automagically
            e.Handled = True
            Exit Sub
        ElseIf e.KeyCode = Keys.Down Then
            'Control down code is ignored - would ordinarily messup blank field
            If Me.Value = #1/1/1753# Then
                e.Handled = True
                Exit Sub
            End If
        Else
            'other key events
            If Me.Value = #1/1/1753# Then
                Me.CustomFormat = "MM/dd/yyyy"
                Me.Value = Date.Today
                ' The field leaves the blank state here, so today's date goes to the record at
                ' once instead of waiting for validation.
                Me.DataBindings("Value").WriteValue()
                ' SendKeys only queues keystrokes, and they reach the control after this
                ' handler returns. The pressed key is queued again after the Right move. Space
                ' is not, so Space only reveals today's date.
                System.Windows.Forms.SendKeys.Send("{Right}")
                If e.KeyCode <> Keys.Space Then
                    System.Windows.Forms.SendKeys.Send(Chr(e.KeyCode).ToString())
                End If

            End If
        End If

    End Sub

    '
    'VALIDATION EVENT HANDLER
    '
    Private Sub ValidateOptions(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Implements IDataEntryBox.ValidateOptions
        'AllowNulls - Determines whether a null value is a valid entry
        If (Me.DataEntryStrategy.Options And IndexOptionsEnum.AllowNulls) Then
            ' With this flag set, a blank field fails validation and focus stays in the
            ' control.
            If sender.Text = " " Then e.Cancel = True
        End If
        'AllowFutureDates-determines whether future dates are permitted
      
        If (Me.DataEntryStrategy.Options And IndexOptionsEnum.NoFutureDates) Then
            If sender.Text <> "" And sender.Text <> " " Then
                ' Only dates after today fail; today itself passes. The blank text " " is
                ' skipped by the check above.
                If CDate(sender.text) > Today.Date Then
                    MessageBox.Show(Me, "Future Dates are not allowed.  Please enter a valid date.", "Type validation failed.")
                    e.Cancel = True
                End If
            End If
        End If
        'AllowRepeats-keeps infrastructure in place if later to allow 
        'saving and restoring data for field from sequence to sequence
        If (Me.DataEntryStrategy.Options And IndexOptionsEnum.AllowRepeats) Then
            If sender.text = " " Then
                ' Date.MinValue is what BindingComplete reads as nothing to repeat.
                Me.dInitialvalue = Date.MinValue
            Else
                Me.dInitialvalue = CDate(sender.Text)
            End If
        End If
    End Sub
    '
    ' AUTOENTRY DISPLAY COLOR PROPERTY TO SHOW WHETHER DATA IS VALUE FROM DATABASE OR
    ' USER ENTERED
    '
    Friend Property AutoEntryEnabled() As Boolean Implements IDataEntryBox.AutoEntryEnabled
        Get
            Return DataEntryStrategy.AutoEntryEnabled
        End Get
        Set(ByVal value As Boolean)
            DataEntryStrategy.AutoEntryEnabled = value

        End Set

    End Property
    '
    '
    ' NON AUTOENTRY DISPLAY COLOR PROPERTY TO SHOW WHEN DATA IS EDITED
    '
    Overrides Property BackColor() As Color
        Get
            ' Mono reads it in the base constructor, before the strategy is made.
            If DataEntryStrategy Is Nothing Then Return MyBase.BackColor
            ' The getter always reports the strategy colour, whatever was last assigned
            ' through the setter.
            Return Me.DataEntryStrategy.GetColor()
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value
        End Set
    End Property
    ''Overrides the erase backgroundevent raised by windows to prevent erasing of 
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        'remark-THIS OVERRIDE WAS CAUSING DATE CONTROL TO BE PAINTED IN A VERY ICKY WAY.
        'ALTHOUGH 
        ' WITHOUT IT WHEN CONTROL LOSES FOCUS ITS BACKGROUND DISAPPEARS AND
        'reappears when it regains control.  And, this background disappears when you mouse over it 
        'seems like since background of control is transparent game is on with background
        'On the other hand, with the override present the background seems to be more stable and
        'mouseovers. Additionally the drop down calendar seems to flicker less.
        ' QUESTION REMAINS:IF WE KEEP LETS USE SOLID BRUSH AS A STATIC LET US NOT MAKE IT EVERY TIME WE CALL SUB
        If m.Msg = WM_ERASEBKGND Then
            ' For WM_ERASEBKGND, wParam carries the device context. The background is filled
            ' with the strategy colour and the message is not passed on, so default erasing
            ' never runs.
            Using g As Graphics = Graphics.FromHdc(m.WParam)
                'Should use solid brush as static var that only refreshes in autoenterenabled event,
                'Colorchanged event of parent
                Using b As New SolidBrush(Me.DataEntryStrategy.GetColor())
                    g.FillRectangle(b, Me.ClientRectangle)
                End Using
            End Using
        Else
            MyBase.WndProc(m)
        End If


    End Sub
 

End Class


''' <summary>
''' Overrides system.windows.forms.combo box to implement idataentrybox interface, manage autoentry state and colors 
''' and restrict values entered in control
''' </summary>
''' <remarks></remarks>
Public Class CustomComboBox
    Inherits System.Windows.Forms.ComboBox
    Implements IDataEntryBox

    '
    ' VARIABLES STORING OPTIONS,AUTO-ENTRY COLOR AND ENTRY VALUES
    '

    Private sInitialvalue As String = ""
    Private DataEntryStrategy As DataEntryBoxStrategy
    '
    ' TO KEEP CONTROL FROM FLASHING WHEN DRIPDOWN LIST CLOSES
    ' View the measures that were taken in Dropdown closed event handler.
    Private initialWidth As Integer

    '
    ' PROPERTIES INHERITIED FROM ANYDATAENTRY INTERFACE
    '
    Public Property Options() As Integer Implements IDataEntryBox.Options
        Get
            Return DataEntryStrategy.Options
        End Get
        Set(ByVal Value As Integer)
            DataEntryStrategy.Options = Value
        End Set
    End Property

    '
    ' CONSTRUCTOR- SETS LIST TYPE AND POPULATES LIST ITEMS ADDS BINDING AND OPTIONS-
    '
    Sub New(ByRef TextBoxDataBinding As System.Windows.Forms.Binding, ByVal FieldOptions As Integer, ByVal drlistdefs() As DataRow)
        MyBase.New()
        DataEntryStrategy = New DataEntryBoxStrategy
        'Data binding should occur first cause otherwise when user adds to annotation from view 
        'the binding that gets added first in the collection is the one that gets activated
        '(this applies to all variations on control creation such as checkbox or listbox 
        'vs. anydataentry derived control)

        'Set Binding Event handlers
        AddHandler TextBoxDataBinding.BindingComplete, AddressOf BindingComplete
        AddHandler Me.Validating, AddressOf ValidateOptions
        Me.DataBindings.Add(TextBoxDataBinding)
        'Set the list contents
        Dim drlistitem As DataRow
        For Each drlistitem In drlistdefs
            Me.Items.Add(drlistitem.Item("Value"))
        Next
        'Set list type and control options 
        Me.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ' Options must be set before the check below, which reads it.
        Me.Options = FieldOptions
        'if allowsempty option is active the first item in the list will be converted to an empty textbox
        If (Me.DataEntryStrategy.Options And IndexOptionsEnum.AllowNulls) Then
            Me.SelectedIndex = 0
        Else
            Me.Items.Insert(0, DBNull.Value)
        End If
    End Sub
    '
    ' EVENT HANDLERS FOR AUTO=ENTRY
    '

    Private Sub BindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.BindingCompleteEventArgs) Implements IDataEntryBox.BindingComplete
        'Display color for auto-entry is set here and default color is set here.
        'Default colors are set once the field has been tabbed into but before data is entered in it
        'AutoEntryColor is set in response to a binding complete event when the data is transfered 
        'from the data record to the list control or std control
        If e.BindingCompleteContext = BindingCompleteContext.ControlUpdate Then
            ' A remembered value is applied only while auto-entry is on, and SelectedItem
            ' picks it only if the list holds an equal item.
            If Me.sInitialvalue <> "" And Me.DataEntryStrategy.AutoEntryEnabled Then
                Me.SelectedItem = sInitialvalue
                Me.ForeColor = Color.RoyalBlue
            Else
                Me.ForeColor = Color.Black
            End If
            ' Auto-entry is switched off after every record load, so one enabling repeats a
            ' value once.
            Me.DataEntryStrategy.AutoEntryEnabled = False
            'Text Box should be disabled until data is bound at the first BindingComplete event
            Me.Enabled = True
        Else
            Exit Sub
        End If
    End Sub

    '
    ' VALIDATION EVENT HANDLER
    '
    Private Sub ValidateOptions(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Implements IDataEntryBox.ValidateOptions
        'Allowempty - Doesn't permit field to contain all blanks or nulls
        If (Me.DataEntryStrategy.Options And IndexOptionsEnum.AllowNulls) Then
            ' With this flag set, an empty selection fails validation and focus stays in the
            ' control.
            If sender.Text = "" Then e.Cancel = True
        End If
        'Allowrepeats saves state of field so it can be autoentered on the next record
        If (Me.DataEntryStrategy.Options And IndexOptionsEnum.AllowRepeats) Then
            ' The text is remembered even when empty, and an empty value is never repeated.
            Me.sInitialvalue = sender.text
        End If

    End Sub

    '
    ' TO KEEP CONTROL FROM FLASHING WHEN DRIPDOWN LIST CLOSES
    '
    Private Sub CustomComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DropDown
        Dim MaxLength As Integer
        Dim lblTest As Label = New Label()
        'We save the initial width of the control before dropdown list is activated
        Me.initialWidth = Me.Width
        '
        'If the width of the dropdown list is less than the width of any item in the list change width of dropdown to make it equal to width of longest
        For Each ListItem As Object In Me.Items
            ' Only string items are measured, so the DBNull entry is skipped. The Label's
            ' PreferredWidth serves as the text width.
            If ListItem.GetType Is GetType(String) Then
                lblTest.Text = ListItem.ToString()
                If lblTest.PreferredWidth > MaxLength Then
                    MaxLength = lblTest.PreferredWidth
                End If
            End If
        Next
        If Me.Width < MaxLength Then
            ' Left moves by the same amount the width grows, so the right edge stays in place.
            ' Example: width 100 and a longest item of 140 move Left back by 40 and set Width
            ' to 140.
            Me.Left -= (MaxLength - Me.Width)
            Me.Width = MaxLength
        End If
        'END OF LOGIC FOR ADJUSTING DROPDOWN LIST

    End Sub

   
    Private Sub CustomComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DropDownClosed
        ' THIS WIDTH IS CHANGED WHEN THE DROP DOWN IS ENABLED DURING INITIALIZATION OF THE DROP DOWN(THIS IS
        ' TO PREVENT FLASHING WHEN THE DROP DOWN IS DISPLAYED FOR THE FIRST TIME
        '
        ' CONTROL WILL RETURN TO ORIGINAL WIDTH IF IT WAS RESIZED TO LARGER INITIAL WIDTH WHENEVER
        ' DROP DOWN IS USED
        'If a dropdown list opens up from an initial width without a scroll bar then the drop down
        ' width is adjusted (from the dropdown event handler) so that if the scroll bar appears it doesn't
        'obscure the last character in the biggest menu item. This event handler, resets the width
        'back to its default after the scroll bar has disppeared OR the control was enlargeed
        ' as the result of a wider value entered 
        If Me.Width > initialWidth Then
            ' Left is moved back using the still-enlarged Width, so this has to run before the
            ' width is restored. If the two steps were swapped, the difference would be zero
            ' and the control would stay shifted. Example: a width of 100 widened to 140 moves
            ' Left back by 40.
            Me.Left += (Me.Width - initialWidth)
        End If
        If Me.Width > initialWidth Then Me.Width = initialWidth

    End Sub

    '
    ' NON AUTOENTRY DISPLAY COLOR PROPERTY TO SHOW WHEN DATA IS EDITED
    '
    Overrides Property BackColor() As Color
        Get
            ' Mono reads it in the base constructor, before the strategy is made.
            If DataEntryStrategy Is Nothing Then Return MyBase.BackColor
            Return Me.DataEntryStrategy.GetColor()
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value

        End Set
    End Property

    '
    ' AUTOENTRY DISPLAY COLOR PROPERTY TO SHOW WHETHER DATA IS VALUE FROM DATABASE OR
    ' USER ENTERED
    '
    Friend Property AutoEntryEnabled() As Boolean Implements IDataEntryBox.AutoEntryEnabled
        Get
            Return Me.DataEntryStrategy.AutoEntryEnabled
        End Get
        Set(ByVal value As Boolean)
            Me.DataEntryStrategy.AutoEntryEnabled = value
            
        End Set
    End Property


End Class
