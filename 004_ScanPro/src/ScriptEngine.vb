''' <summary>
''' Runs a per-profile VBScript file through the MSScriptControl and lets it react to the data-entry
''' form. The constructor builds the script path from the batch path and the dataset's extended
''' properties. It then exposes the selection dialog and document tree to the script, and loads the
''' code. Controls passed to AddObject become script globals and can forward focus loss to the
''' script's Lostfocus routine. The F9 to F11 calls map to script routines. Statements run only
''' after a successful load, and LaunchEditor creates the file from a template if it is missing.
''' </summary>
Public Class ScriptEngine
    Private ScriptControl As MSScriptControl.ScriptControl = New MSScriptControl.ScriptControlClass
    Private sScriptPath As String
    ''' <summary>
    ''' Stays False when no script file exists, so every statement is then skipped silently.
    ''' </summary>
    Private bScriptLoaded As Boolean
    Private oSelectionDialog As New frmSelectionDialog
    Public Sub New(ByVal BatchPath As String, ByRef DocumentTree As BatchView2)
        ' The folder name is replaced whatever its case, and the rest of the path keeps its own
        ' (file names are case-sensitive under Mono); "C:\Data\Batches\" becomes "C:\Data\Scripts\".
        sScriptPath = Replace(BatchPath, "BATCHES", "Scripts", Compare:=CompareMethod.Text)
        If DocumentTree.BatchData.BatchDataset.ExtendedProperties.Contains("LegacyDocType") Then
            ' LegacyDocType is preferred over ProfileID. For example, "C:\Data\Scripts\" plus
            ' "INV" plus ".vbs" gives "C:\Data\Scripts\INV.vbs".
            sScriptPath &= DocumentTree.BatchData.BatchDataset.ExtendedProperties("LegacyDocType")
        Else
            sScriptPath &= DocumentTree.BatchData.BatchDataset.ExtendedProperties("ProfileID")
        End If

        sScriptPath &= ".vbs"

        ScriptControl.Language = "VBScript"
        ScriptControl.AllowUI = True
        ' With AddMembers True, the script can call the object's members without naming it.
        ScriptControl.AddObject("SelectionDialog", oSelectionDialog, True)
        ScriptControl.AddObject("DocumentTree", DocumentTree, True)
        LoadScript()

    End Sub
    Public Sub LoadScript()
        Try
            If IO.File.Exists(sScriptPath) Then
                ScriptControl.AddCode(IO.File.ReadAllText(sScriptPath))
                bScriptLoaded = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            bScriptLoaded = False
        End Try


    End Sub
    Public Sub AddObject(ByVal thing As Control, ByVal bAddHandlers As Boolean)
        ' The script refers to the control by its Name.
        ScriptControl.AddObject(thing.Name, thing, True)

        If bAddHandlers Then AddHandler thing.LostFocus, AddressOf ControlLostFocusHandler

    End Sub
    Private Sub ControlLostFocusHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim thispiece As Control
        thispiece = sender
        ' A control named "txtInvoice " runs Lostfocus("txtInvoice").
        ExecuteStatement("Lostfocus(""" & thispiece.Name.Trim & """)")
    End Sub
    Private Sub ExecuteStatement(ByVal sStatement As String)
        If bScriptLoaded Then
            Try
                ScriptControl.ExecuteStatement(sStatement)
            Catch ex As Exception
                Dim msg As String = ex.Message
                ' This message is what a script with no Lostfocus routine produces, so it is not
                ' shown on every focus loss; other script errors still are.
                If Not msg = "Type mismatch: 'Lostfocus'" Then MsgBox(ex.Message)

            End Try
        End If
    End Sub
    Public Sub LaunchEditor()
        Dim prProcess As New Process
        If Not IO.File.Exists(sScriptPath) Then
            CreateNewScript()
        End If
        ' Quoted: Mono splits the arguments as a shell does, which drops unquoted backslashes.
        Process.Start("notepad.exe", """" & sScriptPath & """")
    End Sub
    Private Sub CreateNewScript()
        ' The Scripts folder may not exist yet, and WriteAllText needs it.
        IO.Directory.CreateDirectory(IO.Directory.GetParent(sScriptPath).ToString)
        IO.File.WriteAllText(sScriptPath, My.Resources.ScriptTemplate)
    End Sub
    Public Sub KeyF9()
        ExecuteStatement("KeyF9()")
    End Sub
    Public Sub KeyF10()
        ExecuteStatement("KeyF10()")
    End Sub
    Public Sub KeyF11()
        ExecuteStatement("KeyF11()")
    End Sub


End Class
