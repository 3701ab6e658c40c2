' Each test starts the real Form1 in a fresh working folder whose ..\..\..\myemployees.mdb is a
' copy of src/myemployees.mdb. The working folder is the process's, so the tests stay in one
' class, which xunit runs one test at a time.
Public Class Form1Tests
	Implements IDisposable

	''' <summary>
	''' Each test gets its own random folder under the temp path, and the working folder set in the
	''' constructor lies three levels below it, so ..\..\..\myemployees.mdb names the copy placed at
	''' this root.
	''' </summary>
	Private ReadOnly m_root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
	''' <summary>
	''' Every form made by Start is kept here so that Dispose can dispose it before the folder is
	''' deleted.
	''' </summary>
	Private ReadOnly m_forms As New List(Of Form1)

	Public Sub New()
		Directory.CreateDirectory(Path.Combine(m_root, "bin", "Debug", "net48"))
		' Each test works on its own copy of the database, so a change saved in one test is never
		' seen by another.
		File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "myemployees.mdb"), _
			Path.Combine(m_root, "myemployees.mdb"))
		' Files named without a folder, such as _schema_.xml and _diffgr_.xml in the asserts,
		' resolve against this folder.
		Environment.CurrentDirectory = Path.Combine(m_root, "bin", "Debug", "net48")
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		For Each form As Form1 In m_forms
			form.Dispose()
		Next
		' The working folder is moved off m_root before the recursive delete, so the delete does
		' not remove the process's current folder.
		Environment.CurrentDirectory = Path.GetTempPath()
		Directory.Delete(m_root, True)
	End Sub

	Private Function Start() As Form1
		Dim form As New Form1()
		' Show raises the form's Load event, and the tests read the title and grid straight after
		' Start, so they rely on that loading being done.
		form.Show()
		m_forms.Add(form)
		Return form
	End Function

	' The grid's currency manager, through which the grid shows and edits the rows.
	Private Shared Function Manager(form As Form1) As CurrencyManager
		Dim grid As DataGrid = CType(form.Controls("grid"), DataGrid)
		' Asking the form's BindingContext with the grid's own DataSource and DataMember returns
		' the manager the grid uses, so moves and edits made here act as the grid's would.
		Return CType(form.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager)
	End Function

	Private Shared Function Rows(form As Form1) As DataView
		Return CType(Manager(form).List, DataView)
	End Function

	' As the grid edits a cell: the row's edit is ended when the row is left.
	Private Shared Sub Edit(form As Form1, index As Integer, column As String, value As Object)
		Manager(form).Position = index
		' Writing through the property descriptor begins an edit on the current row, and
		' EndCurrentEdit commits it. For example, Edit(form, 0, "LastName", "Smith") turns Brennan
		' into Smith and leaves the row Modified.
		Manager(form).GetItemProperties()(column).SetValue(Manager(form).Current, value)
		Manager(form).EndCurrentEdit()
	End Sub

	' The edit, delete and add that the review and submit tests make.
	Private Shared Sub EditDeleteAdd(form As Form1)
		Edit(form, 0, "LastName", "Smith")
		' RemoveAt(1) deletes Kovar, and AddNew appends a row and makes it current, so Newman goes
		' into the new row.
		Manager(form).RemoveAt(1)
		Manager(form).AddNew()
		Edit(form, Manager(form).Position, "LastName", "Newman")
	End Sub

	Private Shared Function LastNames(view As DataView) As String
		Return String.Join(",", view.Cast(Of DataRowView)().Select(Function(r) r("LastName")))
	End Function

	' The status bar, then whether Review, Reject and Submit are enabled.
	Private Shared Function State(form As Form1) As String
		' The Booleans are concatenated as text, so a form with nothing pending reads "Ready.
		' FalseFalseFalse".
		Return form.Controls("messageBar").Text & " " & form.Controls("btnViewChanges").Enabled & _
			form.Controls("btnRejectChanges").Enabled & form.Controls("btnSaveChanges").Enabled
	End Function

	Private Shared Sub Press(form As Form1, button As String)
		CType(form.Controls(button), Button).PerformClick()
	End Sub

	<Fact>
	Public Sub StartShowsTheDatabaseEmployees()
		Dim form As Form1 = Start()
		Assert.Equal("Save-and-Resume [database]", form.Text)
		Assert.Equal("Brennan,Kovar,Holm,Menon,Oduya", LastNames(Rows(form)))
		Assert.Equal("Ready. FalseFalseFalse", State(form))
	End Sub

	<Fact>
	Public Sub EditShowsPendingChanges()
		Dim form As Form1 = Start()
		Edit(form, 0, "LastName", "Smith")
		Assert.Equal("*** Pending changes *** TrueTrueTrue", State(form))
	End Sub

	<Fact>
	Public Sub RejectPutsTheValuesBack()
		Dim form As Form1 = Start()
		Edit(form, 0, "LastName", "Smith")
		Press(form, "btnRejectChanges")
		Assert.Equal("Brennan,Kovar,Holm,Menon,Oduya", LastNames(Rows(form)))
		Assert.Equal("Ready. FalseFalseFalse", State(form))
	End Sub

	<Fact>
	Public Sub SaveLocalWritesTheStore()
		Dim form As Form1 = Start()
		Assert.False(form.Controls("btnClear").Enabled)
		Edit(form, 0, "LastName", "Smith")
		Press(form, "btnLocalSave")
		Assert.True(File.Exists("_schema_.xml") And File.Exists("_diffgr_.xml"))
		Assert.True(form.Controls("btnClear").Enabled)
	End Sub

	<Fact>
	Public Sub ResumeLoadsTheLocalStore()
		Dim form As Form1 = Start()
		Edit(form, 0, "LastName", "Smith")
		Press(form, "btnLocalSave")
		Dim resumed As Form1 = Start()
		Assert.Equal("Save-and-Resume [local]", resumed.Text)
		Assert.Equal("Smith,Kovar,Holm,Menon,Oduya", LastNames(Rows(resumed)))
		Assert.Equal("*** Pending changes *** TrueTrueTrue", State(resumed))
	End Sub

	<Fact>
	Public Sub ReviewShowsAndHidesTheChanges()
		Dim form As Form1 = Start()
		EditDeleteAdd(form)
		Press(form, "btnViewChanges")
		Dim changes As DataGrid = CType(form.Controls("gridChanges"), DataGrid)
		Assert.Equal("Hide Changes", form.Controls("btnViewChanges").Text)
		Assert.Equal("Brennan,Kovar,Newman", LastNames(CType(changes.DataSource, DataView)))
		Press(form, "btnViewChanges")
		Assert.Equal("Review Changes", form.Controls("btnViewChanges").Text)
		Assert.Null(changes.DataSource)
	End Sub

	<Fact>
	Public Sub ClearLocalRejectsAndDeletesTheStore()
		Dim form As Form1 = Start()
		Edit(form, 0, "LastName", "Smith")
		Press(form, "btnLocalSave")
		Press(form, "btnClear")
		Assert.Equal("Brennan,Kovar,Holm,Menon,Oduya", LastNames(Rows(form)))
		Assert.False(File.Exists("_schema_.xml") Or File.Exists("_diffgr_.xml"))
		Assert.False(form.Controls("btnClear").Enabled)
		' Once the store is deleted, a fresh form loads from the database, and its title says so.
		Assert.Equal("Save-and-Resume [database]", Start().Text)
	End Sub

	<Fact>
	Public Sub SubmitWritesTheChangesToTheDatabase()
		Dim form As Form1 = Start()
		EditDeleteAdd(form)
		Press(form, "btnSaveChanges")
		Assert.Equal("Ready. FalseFalseFalse", State(form))
		' A fresh form reads the database: Brennan became Smith, Kovar is gone and Newman comes
		' last.
		Assert.Equal("Smith,Holm,Menon,Oduya,Newman", LastNames(Rows(Start())))
	End Sub

	<Fact>
	Public Sub SubmitFlagsARowChangedInTheDatabaseMeanwhile()
		Dim first As Form1 = Start()
		Edit(first, 0, "LastName", "Smith")
		Press(first, "btnLocalSave")
		' A second form resumes from the local store and submits, writing Smith to the database.
		Press(Start(), "btnSaveChanges")
		' The local store still holds Brennan as the original value of the first row.
		Dim stale As Form1 = Start()
		Edit(stale, 0, "LastName", "Stale")
		Edit(stale, 1, "LastName", "Ives")
		Press(stale, "btnSaveChanges")
		' The first row's original value, Brennan, no longer matches the database, so its update
		' fails; the second row is still saved and becomes Unchanged.
		Assert.Equal("Modified row. Failed.", Rows(stale)(0).Row.RowError)
		Assert.Equal(DataRowState.Unchanged, Rows(stale)(1).Row.RowState)
		Assert.Equal("Stale", Rows(stale)(0)("LastName"))
		Press(stale, "btnClear")
		' Clear drops the stale form's pending edit and deletes the store, so the database shows
		' Smith from the earlier submit and Ives from the stale form's saved row.
		Assert.Equal("Smith,Ives,Holm,Menon,Oduya", LastNames(Rows(Start())))
	End Sub
End Class
