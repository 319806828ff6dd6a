Imports TelroRen.Services.TransferObjects
Imports TelroRen.Web.AxServicesClient
Imports TelroRen.Web.AxServicesClient.AxWebServices
Imports DMCore
Imports System.IO
Imports System.Net

Public Class TransferManagerAXWeb
	Implements ITransferManager

	''' <summary>
	''' Holds the URL handed in by TransferManFactory. AuthenticateUser copies it onto the shared
	''' AxWebServicesClient instance, which every server call in this class then uses.
	''' </summary>
	Private sWebServiceURL As String
	Public Event ProgressMade(ByVal percentComplete As Decimal) Implements ITransferManager.ProgressMade
	Public Event FileTransferStarted(ByVal sFilename As String)
	''' <summary>
	''' Records the result of the last login dialog, but Initialize decides login state from
	''' AxWebServicesClient.Instance.CurrentUser rather than from this flag.
	''' </summary>
	Private UserHasAuthenticated As Boolean
	Private loginform As LoginFormAX
	''' <summary>
	''' Backs the DataSource property only; every server call here uses
	''' AxWebServicesClient.Instance.CurrentDataSource instead.
	''' </summary>
	Private sDataSource As String

	Public Sub New()
		' ServicePointManager.CertificatePolicy is process-wide, so this replaces certificate
		' checking for every HTTPS connection the process makes, not just this manager's.
		ServicePointManager.CertificatePolicy = New CustomCertificatePolicy()
	End Sub

	Property WebServiceURL() As String Implements ITransferManager.WebServiceURL
		Get
			Return sWebServiceURL
		End Get
		Set(ByVal Value As String)
			sWebServiceURL = Value
		End Set
	End Property

	Public Sub AuthenticateUser() Implements ITransferManager.AuthenticateUser
		'
		'Eventually we'll let the user pick different transfer stations, until then, it's always URLX for now
		'
		AxWebServicesClient.Instance.Url = Me.WebServiceURL
		AxWebServicesClient.Instance.Timeout = 600000
		' ShowDialog is modal and blocks until the form closes; the login outcome is then read
		' back from the form.
		loginform = New LoginFormAX
		loginform.ShowDialog()
		UserHasAuthenticated = loginform.UserHasAuthenticated
	End Sub

	''' <summary>
	''' Nothing is stored here; credentials are only collected through the login form in
	''' AuthenticateUser.
	''' </summary>
	Public Sub SetCredentials(ByVal userName As String, ByVal password As String) Implements ITransferManager.SetCredentials
	End Sub

	Public Sub TransferBatch(ByRef oBatchData As DMCore.BatchData) Implements ITransferManager.TransferBatch
		Dim iPageCount As Integer
		Dim docPointer As AxDocumentPointer
		Dim oPage As DMCore.DocumentPage
		Dim oDoc As DMCore.BatchDocument
		Dim nDocIndex As Short
		Dim nFieldIndex As Short

		Try
			' Initialize may open the login dialog; if the user cancels or login fails, the Else
			' branch throws and the Finally block still saves the batch.
			If Initialize() Then

				For Each oDoc In oBatchData.Documents
					nDocIndex = 1
					nFieldIndex = 1

					docPointer = New AxDocumentPointer(AxWebServicesClient.Instance.CurrentDataSource, CType(oBatchData.ApplicationID, Short), 0)

					' Call the local interface for now
					Dim doc As New AxServicesDocument(docPointer)

					' Generate the index data
					Dim docIndex As New AxDocumentIndex
					' Index fields are read from consecutive columns F1, F2, … and the loop stops
					' at the first missing name, so with columns F1, F2 and F4 only F1 and F2 are
					' sent.
					While oDoc.DocumentLevelData.Table.Columns.Contains("F" & nFieldIndex)
						docIndex.Fields.Add(New AxFieldValue(nFieldIndex, oDoc.DocumentLevelData.Item("F" & nFieldIndex).ToString))

						nFieldIndex += 1
					End While

					' Generate the Stream data
					Dim oStreamData As AxStreamData
					Dim axServicesDoc As AxDocument = Nothing
					'Files have to be transferred page by page
					For Each oPage In oDoc.Pages
						nDocIndex += 1
						' A missing page file throws and aborts the whole batch. Pages already
						' marked earlier in this run keep their TransferDate, because Finally
						' saves the batch.
						If File.Exists(oBatchData.Path & oPage.FileName) Then
							' Pages that already have a TransferDate are skipped, so rerunning a
							' partly sent batch does not upload them twice. Skipped pages are
							' still counted in the progress figure below.
							If oPage.TransferDate Is DBNull.Value Then
								Dim fileStr As FileStream = File.OpenRead((oBatchData.Path & oPage.FileName))
								Dim reader As New BinaryReader(fileStr)
								oStreamData = New AxStreamData
								' The whole file is read into memory; CType throws
								' OverflowException if the length does not fit in an Integer.
								oStreamData.ImageBytes = reader.ReadBytes(CType(fileStr.Length, Integer))
								reader.Close()

								' The first page not yet transferred in this document creates the
								' server document together with its index data. Every later page
								' is appended to that document.
								If axServicesDoc Is Nothing Then
									'Upload the first page to create the document and index it
									Dim newServer As String = AxWebServicesClient.Instance.UploadStream(AxWebServicesClient.Instance.CurrentDataSource, oStreamData)
									axServicesDoc = doc.Create(docIndex, newServer, True, False)

								Else
									'This must be the second page or greater
									Dim docu As AxServicesDocument = New AxServicesDocument(axServicesDoc.ObjRef)
									Dim pageData As New AxPageUploadData
									' Position is one less than the page's ordinal, so page 3 is
									' inserted after position 2.
									pageData.Position = oPage.Ordinal - 1
									pageData.Action = AXTypes.PageUploadAction.InsertAfter
									pageData.FilePath = oBatchData.Path & oPage.FileName
									pageData.SubpgCount = 0
									pageData.FileType = AXTypes.FileType.FT_IMAGE
									docu.UploadStreamPage(pageData, oStreamData)
								End If
								' The page is stamped only after its upload call returns without
								' throwing, so a failed upload leaves it eligible for the next
								' run.
								oPage.TransferDate = Now
							End If
						Else
							Throw New Exception("file not found in TransferBatch: " & oBatchData.Path & oPage.FileName)
						End If
						'
						'Show progress
						'
						iPageCount += 1
						' This reports a fraction, not a percent: 3 pages processed out of 12 rows
						' in table 2 raises 0.25.
						RaiseEvent ProgressMade(CDec(iPageCount / oBatchData.dsBatchDataset.Tables(2).Rows.Count))
					Next

					'Save the document
					If Not axServicesDoc Is Nothing Then
						' Unlock and Close run only when at least one page was uploaded and so
						' created a server document.
						doc.Unlock()
						doc.Close(False, Nothing)
					End If
				Next

				' The batch-level TransferDate is set only after every document finished without
				' an exception.
				oBatchData.BatchLevelDataRow("TransferDate") = Now
			Else
				Throw New Exception("Not logged in to the server: the batch was not sent.")
			End If
		Catch ex As Exception
			' A bare Throw rethrows the exception with its original stack trace.
			Throw
		Finally
			' Save runs on success and failure alike, persisting the page TransferDates set so
			' far.
			oBatchData.Save()
		End Try

	End Sub

	Public Function GetApplications() As DataSet Implements ITransferManager.GetApplications
		Dim ds As New DataSet
		Dim dt As DataTable
		Dim dr As DataRow
		Dim listArray() As AxApplication

		' If login is refused, an empty DataSet with no tables is returned.
		If Initialize() Then

			listArray = AxApplications.LoadList(AxWebServicesClient.Instance.CurrentDataSource)
			dt = New DataTable("Application")
			dt.Columns.Add(New DataColumn("name", GetType(String)))
			dt.Columns.Add(New DataColumn("ApplicationID", GetType(String)))
			ds.Tables.Add(dt)
			For Each oApp As AxApplication In listArray
				dr = dt.NewRow
				dr("ApplicationID") = oApp.Id
				dr("name") = oApp.Name
				dt.Rows.Add(dr)
			Next
		End If

		Return ds
	End Function

	Public Function GetUpdatedBatch(ByRef AquariusBatchData As DMCore.BatchData) As Boolean Implements ITransferManager.GetUpdatedBatch

		'Must be implemented to create assembly for TransferMan

	End Function

	Public Function Initialize() As Boolean Implements ITransferManager.Initialize

		'Make sure logged in to aquarius (again, after a refused or cancelled login)
		If AxWebServicesClient.Instance.CurrentUser Is Nothing OrElse Not AxWebServicesClient.Instance.CurrentUser.IsLoggedInAny() Then
			Me.AuthenticateUser()
		End If
		' Login state is checked again after the prompt, so a cancelled dialog yields False.
		Return AxWebServicesClient.Instance.CurrentUser IsNot Nothing AndAlso AxWebServicesClient.Instance.CurrentUser.IsLoggedInAny()
	End Function

	Public Function NewBatchDataSet(ByVal AppId As String) As DataSet Implements ITransferManager.NewBatchDataSet
		Dim oBatch As BatchBase
		Dim newRow As BatchBase.ApplicationDefinitionRow

		oBatch = New BatchBase

		oBatch.DataSetName = AppId
		Dim g As String = "00000000-0000-0000-0000-000000000000"
		' The zeros in the format string are digit placeholders and the hyphens are literals, so
		' AppId "42" becomes "00000000-0000-0000-0000-000000000042". A non-numeric AppId makes
		' Integer.Parse throw.
		g = Format(Integer.Parse(AppId), g)
		oBatch.ExtendedProperties.Add("ProfileID", g)

		Dim ofields() As AxApplicationField
		Dim aDef As AxApplications = AxWebServicesClient.Instance.GetDataSourceApplications(AxWebServicesClient.Instance.CurrentDataSource)
		Dim finfos As AxApplications.FieldsType = AxApplications.FieldsType.APP_FIELDS
		'Make sure we load all the fields, not just the field defs in the current set.
		' We cannot assume the field definitions will return in the same order between two different calls.
		For Each checkApp As AxApplication In aDef.GetList()
			If checkApp.Id = AppId Then
				aDef.CurrentApp = checkApp
				ofields = aDef.LoadFields(aDef.CurrentApp.Id, finfos)
				Exit For
			End If

		Next

		oBatch.ExtendedProperties.Add("ProfileName", aDef.CurrentApp.Name)

		Dim j As Integer

		For Each oField As AxApplicationField In ofields

			newRow = CType(oBatch.ApplicationDefinition.NewRow, BatchBase.ApplicationDefinitionRow)
			newRow.ApplicationID = CType(AppId, Integer)
			newRow.FieldName = oField.Description
			j += 1
			newRow.Ordinal = j

			If oField.FieldType = AXTypes.FieldType.[Date] Then
				newRow.DataType = "DateTime"

			Else
				newRow.DataType = "String"
			End If
			Dim columntype As Type
			Dim newCol As DataColumn

			If oField.FieldType = AXTypes.FieldType.Date Then
				columntype = GetType(DateTime)
			Else
				columntype = GetType(String)
			End If

			' Document columns are named "F" plus the definition row's FieldID, which is the
			' naming that TransferBatch's F1, F2, … loop reads back.
			newCol = oBatch.Document.Columns.Add("F" & newRow.FieldID.ToString, columntype)
			If oField.FieldType = AXTypes.FieldType.Date Then
				' With Unspecified mode, date values are not shifted between time zones when the
				' DataSet is serialized.
				newCol.DateTimeMode = DataSetDateTime.Unspecified
			End If
			If oField.FieldType <> AXTypes.FieldType.Date Then
				newCol.MaxLength = oField.MaxLength
			End If

			' Options is a bitmask: required adds 1, read-only adds 2, and server flags 64 and 128
			' are copied through. A required field with flag 64 gets 65.
			newRow.Options = 0
			If oField.IsRequired Then
				newRow.Options += 1
			End If

			If oField.IsReadonly Then
				newRow.Options += 2

			End If
			'search flag
			If oField.Flags And 64 Then
				newRow.Options += 64
			End If
			'note flag
			If oField.Flags And 128 Then
				newRow.Options += 128
			End If

			If oField.DefaultValue <> "" Then
				Dim s As String = oField.DefaultValue.ToUpper()
				' "TODAY" is matched case-insensitively. The default becomes the time this schema
				' was built, not the time each row is added.
				If s = "TODAY" Then
					newCol.DefaultValue = Now()
				Else
					If oField.FieldType = AXTypes.FieldType.Date Then
						' A literal default for a date field is applied only when server flag 4096
						' is set; otherwise the column gets no default.
						If oField.Flags And 4096 Then
							newCol.DefaultValue = oField.DefaultValue
						End If
					Else
						newCol.DefaultValue = oField.DefaultValue
					End If


				End If
			End If



			oBatch.ApplicationDefinition.Rows.Add(newRow)

			If oField.IsList Then
				'Get Items from AxApplications class.
				Dim fieldOrdinal As Integer
				fieldOrdinal = 0
				' List items are numbered from 1 in the order the server returns them, and each is
				' linked to the field's FieldID.
				For Each fieldData As String In oField.ItemList.Items
					fieldOrdinal += 1
					Dim fieldRow As BatchBase.ListDefinitionRow
					fieldRow = CType(oBatch.ListDefinition.NewRow, BatchBase.ListDefinitionRow)


					fieldRow.FieldID = newRow.FieldID
					fieldRow.Ordinal = fieldOrdinal
					fieldRow.Value = fieldData.ToString
					oBatch.ListDefinition.Rows.Add(fieldRow)
				Next
			End If
		Next

		' AcceptChanges marks all schema rows as unchanged, so they do not appear as pending
		' inserts.
		oBatch.AcceptChanges()
		Return oBatch
	End Function

	Public Function VerifyBatch(ByRef AquariusBatchData As DMCore.BatchData) As Boolean Implements ITransferManager.VerifyBatch
		' Always reports the batch as valid without inspecting it.
		Return True
	End Function

	Private Function KeyRefLookup(ByVal datasource As String, ByVal appid As Short, ByVal inINdex As AxDocumentIndex)
		Dim sReturnedIndex As String
		Dim svc As AxServicesInterface
		Dim user As AxServicesUser

		svc = AxWebServicesClient.Instance.AxWebServices
		user = AxWebServicesClient.Instance.CurrentUser

		'Get the new indexes from the server as XML. Use the Deserialize method to convert that to a populated AXQueryResult
		sReturnedIndex = svc.LookupKeyReferenceByAppId(user.SessionTicket, datasource, appid, SerializerHelper.ToXml(inINdex))
		Return CType(SerializerHelper.FromXml(sReturnedIndex, GetType(AxDocumentIndex)), AxDocumentIndex)
	End Function

	Public Sub KeyRefLookup(ByRef odoc As DMCore.BatchDocument, ByRef applicationID As String)
		'Need to get the lists of fields auto set on the downloaded document, not on the upload document
		Dim nFieldIndex As Short = 1
		Dim oDocIndex As AxDocumentPointer
		oDocIndex = New AxDocumentPointer(AxWebServicesClient.Instance.CurrentDataSource, CType(applicationID, Short), 0)

		' Call the local interface for now
		Dim doc As New AxServicesDocument(oDocIndex)

		' Generate the index data
		Dim docIndex As New AxDocumentIndex

		Dim ofields() As AxApplicationField
		Dim aDef As AxApplications = AxWebServicesClient.Instance.GetDataSourceApplications(AxWebServicesClient.Instance.CurrentDataSource)
		Dim finfos As AxApplications.FieldsType = AxApplications.FieldsType.APP_FIELDS
		Dim newIndex As AxDocumentIndex

		For Each checkApp As AxApplication In aDef.GetList()
			If checkApp.Id = applicationID Then
				aDef.CurrentApp = checkApp
				ofields = aDef.LoadFields(aDef.CurrentApp.Id, finfos)
				Exit For
			End If
		Next
		nFieldIndex = CType(1, Short)
		For Each oField As AxApplicationField In ofields
			' Only fields with flag 64 are sent for lookup. Each is tagged with its 1-based
			' position among all of the application's fields, not among the sent fields.
			If oField.Flags And CType(64, AxApplicationField.FieldFlags) Then
				docIndex.Fields.Add(New AxFieldValue(nFieldIndex, odoc.DataField(oField.Description)))
			End If
			nFieldIndex += 1
		Next
		newIndex = CType(KeyRefLookup(AxWebServicesClient.Instance.CurrentDataSource, CType(applicationID, Short), docIndex), AxDocumentIndex)
		' The reply is read by 0-based position across the full field list, so the returned index
		' must hold one entry per application field, in the same order.
		nFieldIndex = CType(0, Short)
		'Put the new data from the server into the batch document's field data.
		For Each oField As AxApplicationField In ofields
			' Only fields with flag 128 are overwritten with the values the server returned.
			If oField.Flags And CType(128, AxApplicationField.FieldFlags) Then
				odoc.DataField(oField.Description) = newIndex.Fields.Item(nFieldIndex).value
			End If
			nFieldIndex += CType(1, Short)
		Next

	End Sub

	Public Property DataSource() As String Implements ITransferManager.DataSource
		Get
			Return sDataSource
		End Get
		Set(ByVal Value As String)
			sDataSource = Value
		End Set
	End Property

End Class


Public Class TransferManFactory

	Public Shared Function GetTransferManager(ByVal TransferURL As String) As ITransferManager

		Dim oTransferManager As ITransferManager = Nothing

		' The check is case-insensitive: "…/Service.ASMX" yields a TransferManagerAXWeb, while any
		' other URL returns Nothing.
		If TransferURL.ToLower.EndsWith(".asmx") Then
			oTransferManager = New TransferManagerAXWeb
			oTransferManager.WebServiceURL = TransferURL

		End If

		Return oTransferManager

	End Function

End Class
