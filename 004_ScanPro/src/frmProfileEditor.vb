Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports DMCore
Imports System.IO
Imports ExportLib

Public Class frmProfileEditor

    Private WithEvents ApplicationDefinitionBindingSource As New BindingSource
    Private WithEvents ListValuesBindingSource As New BindingSource

    Private bDisableOptions As Boolean

    Private oExportOptions As ExportOptions

    Private bIsDirty As Boolean

    Private Sub frmDocTypeEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Only GUID-named folders are listed, and names starting with "00000000-0000-0000-" are
        ' skipped. The combo is enabled as soon as any subfolder exists, even if none pass these
        ' checks.
        For Each folder As String In Directory.GetDirectories(Globals.gSettings.DoctypeDefinitionsFolder)
            cboProfiles.Enabled = True
            Dim sFolder As String = System.IO.Path.GetFileName(folder)
            Dim g As Guid
            If Guid.TryParse(sFolder, g) Then
                If Not sFolder.StartsWith("00000000-0000-0000-") Then
                    cboProfiles.Items.Add(New ProfileGroup(g))
                End If
            End If
        Next

        cboProfiles.DisplayMember = "ProfileName"

        cboDataType.DataSource = IndexFieldTypes
        cboDataType.DisplayMember = "Description"
        cboDataType.ValueMember = "Datatype"

        Dim b As New BatchBase
        ApplicationDefinitionBindingSource.DataSource = b
        ApplicationDefinitionBindingSource.DataMember = "ApplicationDefinition"

        ApplicationDefinitionBindingSource.Sort = "Ordinal asc"

        txtFieldName.DataBindings.Add("Text", ApplicationDefinitionBindingSource, "FieldName")
        txtDescription.DataBindings.Add("Text", ApplicationDefinitionBindingSource, "Description")
        cboDataType.DataBindings.Add("SelectedValue", ApplicationDefinitionBindingSource, "DataType")
        txtLength.DataBindings.Add("Text", ApplicationDefinitionBindingSource, "Length")
        txtOptions.DataBindings.Add("Text", ApplicationDefinitionBindingSource, "Options")
        txtMask.DataBindings.Add("Text", ApplicationDefinitionBindingSource, "Mask")
        txtDefault.DataBindings.Add("Text", ApplicationDefinitionBindingSource, "DefaultValue")
        txtOrdinal.DataBindings.Add("Text", ApplicationDefinitionBindingSource, "Ordinal")

        ' FieldID and ordinal are hidden because the relation and the save fill them. They are
        ' hidden as they are added: Mono adds them only once a profile's fields are bound.
        AddHandler dgvListItems.ColumnAdded, Sub(grid, added) added.Column.Visible = Not {"FieldID", "ordinal"}.Contains(added.Column.Name, StringComparer.OrdinalIgnoreCase)
        ChainListValues()

        ListFields.DataSource = ApplicationDefinitionBindingSource
        ListFields.DisplayMember = "FieldName"
        ListFields.ValueMember = "FieldID"

        If cboProfiles.Items.Count > 0 Then
            cboProfiles.SelectedItem = cboProfiles.Items(0)
        End If

    End Sub

    Private Sub LoadProfile()
        ' Mono's chained list and its grid read the current field while the fields are rebuilt, before
        ' they have a position, and throw: both are chained again once the fields are in place.
        UnchainListValues()
        ' Mono keeps the field position as the fields are replaced: the first field's lies in any profile's.
        ApplicationDefinitionBindingSource.MoveFirst()
        ApplicationDefinitionBindingSource.DataSource = cboProfiles.SelectedItem.AppDef
        ChainListValues()

        txtAppID.DataBindings.Clear()
        ' These bindings use a plain string value with an empty member, so edits do not flow back
        ' (Never: Mono cannot write such a value back and would hold the focus in the box).
        ' SaveDoctypeDefinition reads txtProfileName and txtProfileDescription directly.
        txtAppID.DataBindings.Add(New Binding("Text", cboProfiles.SelectedItem.ProfileID, "", False, DataSourceUpdateMode.Never))

        txtProfileName.DataBindings.Clear()
        txtProfileName.DataBindings.Add(New Binding("Text", cboProfiles.SelectedItem.ProfileName, "", False, DataSourceUpdateMode.Never))

        txtProfileDescription.DataBindings.Clear()
        txtProfileDescription.DataBindings.Add(New Binding("Text", cboProfiles.SelectedItem.ProfileDescription, "", False, DataSourceUpdateMode.Never))
        SetCheckBoxes()

        LoadExportOptions()

        ' Any loaded profile counts as changed, so closing prompts to save until SaveEverything
        ' clears the flag.
        bIsDirty = True

    End Sub

    Private Sub UnchainListValues()
        dgvListItems.DataSource = Nothing
        ListValuesBindingSource.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Chains the list values to the field binding through the relation name, so the grid shows only
    ''' the list rows of the current field. Mono takes the list's columns from the field it
    ''' reads when chained (none in a profile without fields), and its grid keeps the cell of the
    ''' field it showed: a new field is added unchained. It is chained again as each field is chosen:
    ''' Mono's grid, reset with the list, keeps its row position in the list of the field before,
    ''' past the end of a shorter list, and throws.
    ''' </summary>
    Private Sub ChainListValues()
        ListValuesBindingSource.DataSource = ApplicationDefinitionBindingSource
        ListValuesBindingSource.DataMember = "ApplicationDefinition_ListDefinition"
        dgvListItems.DataSource = ListValuesBindingSource
    End Sub

    Private Sub ChainListValuesOfChosenField() Handles ApplicationDefinitionBindingSource.CurrentChanged
        If dgvListItems.DataSource Is Nothing Then Exit Sub
        UnchainListValues()
        ChainListValues()
    End Sub

    ''' <summary>Also run as txtOptions changes: Mono shows the chosen field's options there only after CurrentChanged.</summary>
    Private Sub SetCheckBoxes() Handles ApplicationDefinitionBindingSource.CurrentChanged, txtOptions.TextChanged
        ' Setting Checked below raises CheckedChanged. Without this flag, ToggleOption would flip
        ' each bit a second time and corrupt Options.
        bDisableOptions = True
        ' Options is a bit mask: 1 Required, 2 Read Only, 4 Auto Duplicate, 8 past dates only, 16
        ' Auto Increment. For example, 13 (1+4+8) checks Required, Auto Duplicate and past dates
        ' only. Empty text gives 0.
        Dim iNum As Integer = Val(txtOptions.Text)
        chkRequired.Checked = (iNum And 1) <> 0
        chkAutoDuplicate.Checked = (iNum And 4) <> 0
        chkAutoIncrement.Checked = (iNum And 16) <> 0
        chkFutureDates.Checked = (iNum And 8) <> 0
        chkReadOnly.Checked = (iNum And 2) <> 0
        bDisableOptions = False
    End Sub

    ''' <summary>
    ''' Runs on every mouse click on the profile combo, so the current profile is saved before
    ''' another one can be picked.
    ''' </summary>
    Private Sub SaveEverything(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboProfiles.MouseClick

        If cboProfiles.SelectedItem Is Nothing Then Return

        SaveDoctypeDefinition()
        SaveExportOptions()
        bIsDirty = False

    End Sub

    Private Sub Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Save.Click
        SaveEverything(Nothing, Nothing)
        Me.Close()
    End Sub

    Private Sub SaveDoctypeDefinition()

        ' Mono's grid keeps a list value being typed in its cell when the focus leaves it.
        dgvListItems.EndEdit()
        EndListValueEdit(Nothing, Nothing)
        ApplicationDefinitionBindingSource.EndEdit()

        ' Remove Columns
        Dim len As Integer = cboProfiles.SelectedItem.AppDef.Document.Columns.count
        ' The first five Document columns are kept. Each later column is removed by its place, as
        ' the field columns are named by FieldID (F1, F3 after F2's field was deleted), so 8
        ' columns means three are removed before the field columns are rebuilt.
        For i As Integer = 6 To len
            cboProfiles.SelectedItem.AppDef.Document.Columns.RemoveAt(5)
        Next

        ' Add Columns
        Dim iCount As Integer = 0
        Dim oDocField As BatchBase.ApplicationDefinitionRow
        cboProfiles.SelectedItem.AppDef.Tables("ApplicationDefinition").DefaultView.Sort = "Ordinal"

        For Each ro As DataRowView In cboProfiles.SelectedItem.AppDef.Tables("ApplicationDefinition").DefaultView
            oDocField = ro.Row
            iCount += 1
            ' Each field gets a column named "F" plus its FieldID. The type comes from "System."
            ' plus DataType, so "Int32" becomes System.Int32. DataType values come from
            ' IndexFieldTypes: String, Int32 or DateTime.
            Dim dc As DataColumn = cboProfiles.SelectedItem.AppDef.Document.Columns.Add("F" & oDocField.FieldID.ToString, Type.GetType("System." & oDocField.DataType))
            If oDocField.DataType = "DateTime" Then
                dc.DateTimeMode = DataSetDateTime.Unspecified
            End If

            If oDocField.DataType = "String" Then
                If Not oDocField.IsLengthNull Then
                    dc.MaxLength = oDocField.Length
                End If
            End If

            ' Ordinals are renumbered 1..n in the current sort order, so gaps left by deleted
            ' fields close on save.
            oDocField.Ordinal = iCount

            ' An empty default, left by the box's binding, is no default.
            If Not oDocField.IsDefaultValueNull AndAlso oDocField.DefaultValue <> "" Then
                Dim defval = oDocField.DefaultValue.ToUpper
                ' The TODAY check ignores case. The column default becomes the time of this save,
                ' captured once.
                If defval = "TODAY" Then
                    dc.DefaultValue = Now
                Else

                    dc.DefaultValue = oDocField.DefaultValue
                End If
            End If
        Next

        ' Mono's grid keeps the list row its new-row line added once another row is chosen, also when
        ' nothing was typed into it (.NET's drops it): such rows are not saved.
        For Each unfilled As DataRow In cboProfiles.SelectedItem.AppDef.Tables("ListDefinition").Select("Value IS NULL")
            cboProfiles.SelectedItem.AppDef.Tables("ListDefinition").Rows.Remove(unfilled)
        Next

        ' Update Sort order
        Dim iLCount As Integer = 0
        ' List rows are renumbered in table row order across the whole table, not per field.
        For Each oListDef As BatchBase.ListDefinitionRow In cboProfiles.SelectedItem.AppDef.Tables("ListDefinition").Rows
            iLCount += 1
            oListDef.Ordinal = iLCount
        Next

        ' Name
        cboProfiles.SelectedItem.ProfileName = txtProfileName.Text

        ' Description
        cboProfiles.SelectedItem.ProfileDescription = txtProfileDescription.Text

        cboProfiles.SelectedItem.AppDef.AcceptChanges()
        cboProfiles.SelectedItem.SaveAppDef()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddField.Click

        Dim drNewRow As BatchBase.ApplicationDefinitionRow = cboProfiles.SelectedItem.AppDef.ApplicationDefinition.NewRow()
        ' Count+1 places the new field last under the Ordinal sort.
        drNewRow.Ordinal = ListFields.Items.Count + 1
        UnchainListValues()
        cboProfiles.SelectedItem.AppDef.ApplicationDefinition.Rows.Add(drNewRow)
        ApplicationDefinitionBindingSource.MoveLast()
        ChainListValues()

        ' These defaults are set after MoveLast, so they reach the new row through the bindings.
        ' Checking Required sets bit 1 through ToggleOption.
        txtLength.Text = "30"
        cboDataType.SelectedItem = cboDataType.Items(0)
        ' Mono's EndEdit does not write the bound boxes to the row, as .NET's does.
        txtLength.DataBindings("Text").WriteValue()
        cboDataType.DataBindings("SelectedValue").WriteValue()
        chkRequired.Checked = True

        txtFieldName.Focus()
        txtFieldName.Text = "New Field"
        ' Commits the new row so the list shows the name at once.
        ApplicationDefinitionBindingSource.EndEdit()
        txtFieldName.SelectAll()

    End Sub

    Private Sub cmdDeleteField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteField.Click
        If ApplicationDefinitionBindingSource.Current Is Nothing Then Return
        ApplicationDefinitionBindingSource.RemoveCurrent()
    End Sub

    Private Sub chkRequired_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRequired.CheckedChanged
        ToggleOption(&H1)
    End Sub

    Private Sub chkReadOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReadOnly.CheckedChanged
        ToggleOption(2)
    End Sub


    Private Sub chkAutoDuplicate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoDuplicate.CheckedChanged
        ToggleOption(4)
    End Sub

    Private Sub chkFutureDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFutureDates.CheckedChanged
        ToggleOption(8)
    End Sub

    Private Sub chkAutoIncrement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoIncrement.CheckedChanged
        ToggleOption(16)
    End Sub
    ''' <summary>
    ''' Flips one bit by subtracting it when set and adding it when clear. For example, Options 5
    ''' with option 4 gives 1, and Options 1 with option 4 gives 5.
    ''' </summary>
    Private Sub ToggleOption(ByVal iOption As Integer)
        If bDisableOptions Then Exit Sub
        Dim iNum As Integer = Val(txtOptions.Text)
        If (Val(txtOptions.Text) And iOption) Then
            txtOptions.Text = Val(txtOptions.Text) - iOption
        Else
            txtOptions.Text = Val(txtOptions.Text) + iOption
        End If
        ' The box is never focused, so Mono would never validate it and write the value.
        txtOptions.DataBindings("Text").WriteValue()
    End Sub

    Private Sub LoadExportOptions()
        oExportOptions = cboProfiles.SelectedItem.ExportDef
        txtWebService.Text = oExportOptions.ImageDestinationPath

        ' For "OTG", the stored values are overridden before the checkboxes show them.
        Select Case gSettings.ExportDefinition
            Case "OTG"
                oExportOptions.Multipage = False
                oExportOptions.GenTreePath = True

        End Select

        CheckGenTree.Checked = oExportOptions.GenTreePath
        CheckMultipage.Checked = oExportOptions.Multipage

        txtFileNameExpression.Text = oExportOptions.NameFilesUsing
        ' ExportFileType "0" means TIF and "1" means PDF. Any other value leaves neither button
        ' checked.
        rdoTIF.Checked = oExportOptions.ExportFileType = "0"
        rdoPDF.Checked = oExportOptions.ExportFileType = "1"
        chkIncludeData.Checked = (oExportOptions.ExportFile <> "")


        ' Any non-empty ExportDefinition disables both top-level containers, GroupBox1 and
        ' TabControl1, which include the Save button.
        If gSettings.ExportDefinition <> "" Then
            For Each ctrl As Control In Me.Controls
                ctrl.Enabled = False
            Next
        End If

        ' An ExportFile ending in "xml" selects XML, any other TXT.
        If oExportOptions.ExportFile.ToLower.EndsWith("xml") Then
            rdoXML.Checked = True
        Else
            rdoTXT.Checked = True
        End If

    End Sub

    Private Sub SaveExportOptions()


        Try

            oExportOptions.ImageDestinationPath = txtWebService.Text.Trim
            ' A trailing backslash is always added, so an empty path is saved as "\".
            If Not oExportOptions.ImageDestinationPath.EndsWith("\") Then
                oExportOptions.ImageDestinationPath &= "\"
            End If

            oExportOptions.GenTreePath = CheckGenTree.Checked
            oExportOptions.Multipage = CheckMultipage.Checked


            oExportOptions.NameFilesUsing = txtFileNameExpression.Text

            ' ExportFile holds "txt", "xml", or "" for no data file. LoadExportOptions treats any
            ' non-empty value as "include data file".
            If chkIncludeData.Checked Then
                If rdoTXT.Checked Then
                    oExportOptions.ExportFile = "txt"
                Else
                    oExportOptions.ExportFile = "xml"
                End If
            Else
                oExportOptions.ExportFile = ""
            End If

            If rdoTIF.Checked Then
                oExportOptions.ExportFileType = "0"
            Else
                oExportOptions.ExportFileType = "1"
            End If

            ' Global settings are written on every profile save, not only when they change.
            gSettings.SaveSettings()

            CType(cboProfiles.SelectedItem, ProfileGroup).SaveExportOptions()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub cboDataType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDataType.SelectedIndexChanged
        If cboDataType.SelectedItem Is Nothing Then
            Return

        End If
        ' Length, mask and list values apply only to String, past dates only to DateTime, and auto
        ' increment only to Int32.
        txtLength.Enabled = (cboDataType.SelectedItem.Datatype = "String")
        txtMask.Enabled = (cboDataType.SelectedItem.Datatype = "String")
        chkFutureDates.Enabled = (cboDataType.SelectedItem.Datatype = "DateTime")
        chkAutoIncrement.Enabled = (cboDataType.SelectedItem.Datatype = "Int32")
        chkListValues.Enabled = (cboDataType.SelectedItem.Datatype = "String")
    End Sub

    Private Sub cboProfiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProfiles.SelectedIndexChanged
        ' A deleted profile leaves the combo with no selection.
        If cboProfiles.SelectedItem Is Nothing Then Return
        TabControl1.Enabled = True
        txtProfileDescription.Enabled = True
        LoadProfile()
    End Sub

    Private Sub AddProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddProfile.Click

        Dim NewProfilePath As String = gSettings.DoctypeDefinitionsFolder & Guid.NewGuid.ToString
        Dim nwgrp As New ProfileGroup
        cboProfiles.Enabled = True
        cboProfiles.Items.Add(nwgrp)
        cboProfiles.SelectedItem = nwgrp

        ' Set after selection has run LoadProfile, so these values replace what it loaded.
        txtWebService.Text = "c:\ScanProExport\"

        CheckMultipage.Checked = True
        txtFileNameExpression.Text = "F1"
        txtProfileName.Text = "New Profile"
        ' Every new profile starts with one field.
        cmdAddField.PerformClick()

        txtProfileName.SelectAll()
        txtProfileName.Focus()

    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If MessageBox.Show("Are you absolutely sure you want to delete this profile?", "Confirmtation", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then

            ' The profile is deleted before it is removed from the combo, while SelectedItem still
            ' points to it.
            cboProfiles.SelectedItem.Delete()

            cboProfiles.Items.Remove(cboProfiles.SelectedItem)
            cboProfiles.Enabled = (cboProfiles.Items.Count > 0)

        End If
    End Sub

    Private Sub txtFieldName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFieldName.Leave
        ApplicationDefinitionBindingSource.EndEdit()
    End Sub

    Private Sub txtProfileName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProfileName.Leave

    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click

        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtWebService.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub


    Private ReadOnly Property IndexFieldTypes() As Collection
        Get
            Dim col As New Collection
            Dim oField As New IndexFieldType
            With oField
                .Datatype = "String"
                .Description = "Text"
            End With
            col.Add(oField)

            oField = New IndexFieldType
            With oField
                .Datatype = "Int32"
                .Description = "Number"
            End With
            col.Add(oField)

            oField = New IndexFieldType
            With oField
                .Datatype = "DateTime"
                .Description = "Date"
            End With
            col.Add(oField)

            Return col
        End Get
    End Property

    Private Class IndexFieldType


        Public Property Datatype() As String

        Public Property Description() As String

    End Class

    Private Sub chkListValues_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkListValues.CheckedChanged

        dgvListItems.Enabled = chkListValues.Checked

    End Sub

    ''' <summary>
    ''' Mono's grid takes the list row that its new-row line adds for that line and adds one more: the
    ''' line is hidden while the list adds the row and shown again once the grid is on that row.
    ''' </summary>
    Private Sub ListValuesBindingSource_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles ListValuesBindingSource.AddingNew
        If Type.GetType("Mono.Runtime") IsNot Nothing Then dgvListItems.AllowUserToAddRows = False
    End Sub

    Private Sub dgvListItems_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvListItems.CurrentCellChanged
        If dgvListItems.CurrentCell IsNot Nothing Then dgvListItems.AllowUserToAddRows = True
    End Sub

    ''' <summary>
    ''' Mono's grid does not end a list row's edit when it leaves the row, and its list then reports the
    ''' row as added once more, which the grid would show as another row: the list's events are held
    ''' while the edit ends. A row the new-row line added stays open while nothing is typed into it.
    ''' </summary>
    Private Sub EndListValueEdit(ByVal sender As Object, ByVal e As EventArgs) Handles dgvListItems.RowLeave
        Dim row As DataRowView = ListValuesBindingSource.Current
        If Type.GetType("Mono.Runtime") Is Nothing OrElse row Is Nothing OrElse (row.IsNew AndAlso IsDBNull(row("Value"))) Then Exit Sub
        ListValuesBindingSource.RaiseListChangedEvents = False
        ListValuesBindingSource.EndEdit()
        ListValuesBindingSource.RaiseListChangedEvents = True
    End Sub

    Private Sub dgvListItems_DataBindingComplete(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvListItems.DataBindingComplete
        If e.ListChangedType = System.ComponentModel.ListChangedType.Reset Then
            ' The grid counts its blank new-row line, so more than one row means at least one list
            ' value exists.
            chkListValues.Checked = dgvListItems.Rows.Count > 1
        End If
    End Sub

    Private Sub frmProfileEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Mono validates every field on close and cancels it when a bound one holds no number yet.
        e.Cancel = False

        If cboProfiles.SelectedItem Is Nothing Then Exit Sub

        If bIsDirty Then
            If MsgBox("Save Changes?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                SaveEverything(Nothing, Nothing)
            End If
        End If

    End Sub

    Private Sub CheckMultipage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not CheckMultipage.Checked Then
            txtFileNameExpression.Enabled = False
            txtFileNameExpression.Text = ""
        Else
            txtFileNameExpression.Enabled = True
            txtFileNameExpression.Text = "F1"
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoXML.CheckedChanged
        If rdoXML.Checked Then
            ' XML export forces multipage joining on and locks the choice.
            CheckMultipage.Checked = True
            CheckMultipage.Enabled = False
        Else
            CheckMultipage.Enabled = True
        End If
    End Sub

    Private Sub GroupDirectExport_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupDirectExport.Enter

    End Sub

End Class
