Public Class frmSettings

    ' Event to indicate settings have been saved
    Public Event SettingsChanged()

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try


            gSettings.RequireIndexes = checkIndexingRequired.Checked

            gSettings.SaveSettings()
            ' Raised only when SaveSettings returns without throwing.
            RaiseEvent SettingsChanged()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ' Ends ShowDialog and keeps this instance and its control values for reuse; being in
            ' Finally, it also runs after an error message. (Under Mono, Hide does not end
            ' ShowDialog and leaves the owner disabled.)
            Me.DialogResult = DialogResult.OK
        End Try

    End Sub

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' --------------------- load the data ----------------------
        txtWebService.Text = gSettings.BatchTransferURL.ToString

        ' An address ending in ".asmx" (case-sensitive) selects Web Service; anything else,
        ' including an empty one, selects Direct Export.
        If gSettings.BatchTransferURL.ToString.EndsWith(".asmx") Then
            OptionWebService.Checked = True
        Else
            OptionDirectExport.Checked = True
        End If

        txtWebService.Text = gSettings.BatchTransferURL
        checkIndexingRequired.Checked = gSettings.RequireIndexes

        ' if an export definition has been loaded for this scan, disable access to the options and only
        ' allow the current scan to be viewed.
        If gSettings.ExportDefinition <> "" Then
            ' Me.Controls holds only the group boxes and buttons; disabling a group box also
            ' disables the controls inside it.
            For Each ctl As Control In Me.Controls
                ctl.Enabled = False
            Next ctl
        End If

        ' show the cancel button in all cases
        Me.cmdCancel.Enabled = True

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDefaults.Click

        ' Only the controls change here; nothing is stored until Save.
        txtWebService.Text = "C:\export\"
        OptionDirectExport.Checked = True
        checkIndexingRequired.Checked = True
    End Sub

    Private Sub OptionWebService_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionWebService.CheckedChanged
        If OptionWebService.Checked Then
            lblPath.Text = "Web Service Location:"
        End If
    End Sub

    Private Sub OptionDirectExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionDirectExport.CheckedChanged
        If OptionDirectExport.Checked Then
            lblPath.Text = "Export Path:"
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkIndexingRequired.CheckedChanged

    End Sub
End Class
