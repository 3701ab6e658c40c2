Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Xml
Imports System.IO

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The relative path is resolved against the working directory.
	''' </summary>
	Private m_connectionString As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;DATA SOURCE=..\..\..\myemployees.mdb;"
	Private m_diffgram As String = "_diffgr_.xml"
	Private m_schema As String = "_schema_.xml"
	Private m_conn As OleDbConnection
	Private m_dataSet As New DataSet()
	Private m_bmbEmployees As CurrencyManager
	Private m_isReviewingChanges As Boolean = False


	<STAThread()> _
	Shared Sub Main()
		Application.Run(New Form1())
	End Sub


	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub


	Private Sub Form1_Load(sender As Object, e As EventArgs) _
			Handles MyBase.Load
		'Create the connection object
		m_conn = New OleDbConnection(m_connectionString)
		'Fill the grid
		PopulateGrid()
		'Remember the employee's currency manager
		m_bmbEmployees = CType(BindingContext(m_dataSet, "Employees"), CurrencyManager)
		'Follow events on the currency manager.
		AddHandler m_bmbEmployees.ItemChanged, _
			New ItemChangedEventHandler(AddressOf CurrentChanged)
		AddHandler m_bmbEmployees.ListChanged, Sub() RefreshAppUI()
		' enable/disable "Clear locaL" button. 
		btnClear.Enabled = File.Exists(m_schema) And File.Exists(m_diffgram)

	End Sub


	Private Sub PopulateGrid()
		' Only the diffgram is checked, so the schema file must exist whenever the diffgram
		' does.
		If Not File.Exists(m_diffgram) Then
			'Load from DB
			LoadFromDatabase()
			Text = "Save-and-Resume [database]"
		Else
			'Load diffgram from Local Store 
			LoadFromLocalStore()
			Text = "Save-and-Resume [local]"
		End If

		'Data Grid binding
		grid.DataSource = m_dataSet
		grid.DataMember = "Employees"

		'Refresh button states
		RefreshAppUI()
	End Sub


	Private Sub LoadFromDatabase()
		'Open the data adapter
		Dim adapt As New OleDbDataAdapter( _
			"SELECT * FROM employees", m_connectionString)
		'Fill the dataset
		adapt.Fill(m_dataSet, "Employees")
	End Sub


	Private Sub LoadFromLocalStore()
		'Load dataset from  the local dataset schema/diffgram files
		m_dataSet.ReadXmlSchema(m_schema)
		' The schema must be read first, because a diffgram read does not infer tables or
		' columns.
		m_dataSet.ReadXml(m_diffgram, XmlReadMode.DiffGram)
	End Sub


	Private Sub RefreshAppUI()
		Dim bHasChanges As Boolean = m_dataSet.HasChanges()
		'Refresh button state
		btnViewChanges.Enabled = bHasChanges
		btnRejectChanges.Enabled = bHasChanges
		btnSaveChanges.Enabled = bHasChanges
		'Set message bar
		UpdateMessageBar(bHasChanges)
	End Sub


	'Compose a reconcile information text for the errored rows. 
	'And we set each row's RowError property to this information.
	Private Sub SetReconcileInfo()
		Dim dtEmps As DataTable = m_dataSet.Tables("Employees")
		' With ContinueUpdateOnError, failed rows keep their row state and are flagged with
		' errors instead of stopping the update.
		Dim arrRows As DataRow() = dtEmps.GetErrors()
		Dim errRow As DataRow
		Dim i As Integer

		For i = 0 To arrRows.Length - 1
			errRow = arrRows(i)
			' A failed delete, for example, reads "Deleted row. Failed."
			errRow.RowError = errRow.RowState.ToString() & " row. Failed."
		Next
	End Sub


	'handlers section

	Private Sub btnLocalSave_Click(sender As Object, e As EventArgs) _
		   Handles btnLocalSave.Click
		' store the dataset (along with pending changes) in the local store 
		SaveToLocalStore()
		' enable/disable "Clear locaL" button. 
		btnClear.Enabled = File.Exists(m_schema) And File.Exists(m_diffgram)
	End Sub


	Private Sub btnSaveChanges_Click(sender As Object, e As EventArgs) _
		   Handles btnSaveChanges.Click
		'create and fill in the adapter
		Dim adapt As New OleDbDataAdapter()
		'adapter continues despite encounters reconcile errors
		adapt.ContinueUpdateOnError = True
		'IMPORTANT! Set SelectCommand before creating the CommandBuilder
		Dim cmd As New OleDbCommand( _
			"SELECT employeeid, firstname, lastname, title, country " & _
			"FROM employees", m_conn)
		' The command builder derives the insert, update and delete commands from this query,
		' so the key column employeeid must stay in the list or the update and delete commands
		' cannot be built.
		adapt.SelectCommand = cmd
		'Set InsertCommand, UpdateCommand and DeleteCommand
		Dim cb As New OleDbCommandBuilder(adapt)
		'Update the database
		adapt.Update(m_dataSet, "Employees")

		' Compose and sets the RowError informance for the errored rows
		SetReconcileInfo()
		' Refresh the UI
		RefreshAppUI()
	End Sub


	Private Sub SaveToLocalStore()
		'Save dataset as schema/diffgram into the local working folder
		m_dataSet.WriteXmlSchema(m_schema)
		' A diffgram keeps original and current values and each row's state, so a reload still
		' reports pending changes that can later be submitted.
		m_dataSet.WriteXml(m_diffgram, XmlWriteMode.DiffGram)
	End Sub


	Private Sub UpdateMessageBar(bHasChanges As Boolean)
		'Set the message bar
		messageBar.Text = CType(IIf(bHasChanges, "*** Pending changes ***", "Ready."), String)
	End Sub


	'Called from the currentmanager's "itemchanged" event
	'Refresh the UI
	Private Sub CurrentChanged(sender As Object, e As ItemChangedEventArgs)
		RefreshAppUI()
	End Sub


	Private Sub btnViewChanges_Click(sender As Object, e As EventArgs) _
		Handles btnViewChanges.Click
		'Toggle the "Review changes" state
		If Not m_isReviewingChanges Then
			btnViewChanges.Text = "Hide Changes"
			m_isReviewingChanges = True

			' Show pending changes 
			' Create a table view
			Dim dtEmp As DataTable = m_dataSet.Tables("Employees")
			Dim dtChanges As DataTable = dtEmp.GetChanges()
			' GetChanges returns Nothing when there are no pending changes.
			If dtChanges Is Nothing Then
				Return
			End If

			' Deleted rows only appear with the Deleted filter, and modified rows are shown
			' with their original values.
			Dim dvChanges As DataView = dtChanges.DefaultView
			'display modified, new and deleted rows
			dvChanges.RowStateFilter = DataViewRowState.ModifiedOriginal _
			Or DataViewRowState.Deleted Or DataViewRowState.Added
			gridChanges.DataSource = dvChanges
			gridChanges.Enabled = m_isReviewingChanges
		Else
			btnViewChanges.Text = "Review Changes"
			m_isReviewingChanges = False

			'hide the changes data grid 
			gridChanges.DataSource = Nothing
			gridChanges.Enabled = m_isReviewingChanges
		End If
	End Sub


	Private Sub btnClear_Click(sender As Object, e As EventArgs) _
		   Handles btnClear.Click
		' Reject all changes in the (current) local dataset and delete
		' the local store so that next time the app opens it goes to DB.
		RejectAllChanges()
		' File.Delete does not fail when the file is already missing.
		File.Delete(m_schema)
		File.Delete(m_diffgram)
		' enable/disable "Clear locaL" button. 
		btnClear.Enabled = File.Exists(m_schema) And File.Exists(m_diffgram)
	End Sub


	Private Sub btnRejectChanges_Click(sender As Object, e As EventArgs) _
		Handles btnRejectChanges.Click
		'IMPORTANT! We must reject changes on the dataset-level.
		RejectAllChanges()
	End Sub


	Private Sub RejectAllChanges()
		' Reject changes on the underlying dataset to discard changes and errors
		m_dataSet.RejectChanges()

		'clear the changes grid and leave the review state
		gridChanges.DataSource = Nothing
		m_isReviewingChanges = False
		btnViewChanges.Text = "Review Changes"
		gridChanges.Enabled = m_isReviewingChanges

		'Display dataset rows in the grid
		Dim arrRows As DataRow()
		Dim dtEmps As DataTable = m_dataSet.Tables("Employees")
		arrRows = dtEmps.GetErrors()

		Dim errRow As DataRow
		Dim i As Integer

		' Any row still flagged after the reject has its errors cleared so the grid stops
		' marking it.
		For i = 0 To arrRows.Length - 1
			errRow = arrRows(i)
			errRow.ClearErrors()
		Next

		grid.Update()
		grid.Refresh()
	End Sub

End Class
