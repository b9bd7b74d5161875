Imports System.Configuration
Imports System.Windows.Forms
Imports Npgsql
Imports Xunit

''' <summary>
''' Drives frmBusinessMaintForm as the program creates it, through its toolbar, against dbo.Business.
''' </summary>
Public Class BusinessMaintenanceTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each Fact, so every test starts from a freshly
    ''' constructed form.
    ''' </summary>
    Private ReadOnly form As New frmBusinessMaintForm()

    Public Sub New()
        ' Showing the form creates its window and child controls, which lets the later Focus and
        ' ActiveControl checks work.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs after each test: it closes the form, then removes every row whose Name starts with
        ' "xunit", the prefix all these tests use. For example, "xunit added" matches the pattern
        ' "xunit%".
        form.Dispose()
        Query("DELETE FROM dbo.""Business"" WHERE ""Name"" LIKE @p", "xunit%")
    End Sub

    Private ReadOnly Property Toolbar As ToolStrip
        Get
            ' The toolbar is taken to be the first control inside barDockControlTop.
            Return CType(form.barDockControlTop.Controls(0), ToolStrip)
        End Get
    End Property

    Private Sub Press(button As String)
        ' Items are looked up by their Name key, such as "Save". A key with no matching item
        ' returns Nothing, so the click then throws.
        Toolbar.Items(button).PerformClick()
    End Sub

    ''' <summary>
    ''' Moves focus to a throwaway text box. A later check that txtName is active then proves the
    ''' toolbar action moved the focus itself.
    ''' </summary>
    Private Sub FocusElsewhere()
        Dim other As New TextBox
        form.PanelControl1.Controls.Add(other)
        other.Focus()
    End Sub

    Private Sub AddBusiness(name As String)
        ' New, type, then Save, so the saved record is the current one afterwards.
        Press("New")
        form.txtName.Text = name
        Press("Save")
    End Sub

    Private Shared Function Query(sql As String, value As Object) As Object
        ' Every call opens its own connection from the "Test2_VB" connection string and binds the
        ' single parameter @p. ExecuteScalar returns the first column of the first row, or Nothing
        ' when no row matches.
        Using connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Test2_VB").ConnectionString)
            connection.Open()
            Dim command As New NpgsqlCommand(sql, connection)
            command.Parameters.AddWithValue("p", value)
            Return command.ExecuteScalar()
        End Using
    End Function

    Private Function StoredName() As Object
        ' Reads the name back from the table by the current BusinessId, so the assertion checks
        ' the database rather than the form.
        Return Query("SELECT ""Name"" FROM dbo.""Business"" WHERE ""BusinessId"" = @p", form.BusinessBO.BusinessId)
    End Function

    ''' <summary>Runs the action; a timer closes each message it shows, and hands the browse dialog to onBrowse.</summary>
    Private Shared Function Messages(action As Action, Optional onBrowse As Action(Of Form) = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        ' A WinForms Timer ticks on the UI thread. Modal dialogs opened by the action run their
        ' own message loop, so ticks still fire while action() is blocked.
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       ' The list is copied first because closing a form changes
                                       ' Application.OpenForms while it is being enumerated.
                                       For Each window As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If window.Name = "MessageForm" Then
                                               ' The message text is read from the dialog's first
                                               ' control, then the dialog is closed so the action
                                               ' can continue.
                                               shown.Add(window.Controls(0).Text)
                                               window.Close()
                                           ElseIf window.Name = "BrowseDialog" AndAlso onBrowse IsNot Nothing Then
                                               onBrowse(window)
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        ' Leaving the Using disposes the timer, so no ticks reach later code.
        Return shown
    End Function

    <Fact>
    Public Sub StartShowsHeaderToolbarAndNameFieldBoundToBusinessBO()
        Assert.Equal("Business Maintenance", form.GradientFormHeader1.Title)
        Assert.Equal("Maintain the business record below.", form.GradientFormHeader1.DetailText)
        Assert.Equal(10, Toolbar.Items.Count)
        Assert.Same(form.gbxDetails, form.txtName.Parent)
        Assert.Same(form.BusinessBO, form.txtName.BusinessObject)
        Assert.True(form.txtName.ReadOnly)
    End Sub

    <Fact>
    Public Sub NewTypeAndSaveInsertsTheRowWithItsIdFromTheDatabase()
        Dim defaultsSet As Boolean
        ' Records whether New raised SetDefaultValues.
        AddHandler form.BusinessBO.SetDefaultValues, Sub() defaultsSet = True
        FocusElsewhere()
        Press("New")
        Assert.True(defaultsSet)
        Assert.Same(form.txtName, form.ActiveControl)
        Assert.Equal("", form.BusinessBO.Name)
        ' While a record is being edited, Save should be enabled and New disabled.
        Assert.True(Toolbar.Items("Save").Enabled And Not Toolbar.Items("New").Enabled)
        form.txtName.Text = "xunit added"
        Press("Save")
        ' A nonzero id shows the key assigned by the database was read back into the business
        ' object.
        Assert.NotEqual(0, form.BusinessBO.BusinessId)
        Assert.Equal("xunit added", StoredName())
        Assert.True(form.txtName.ReadOnly)
    End Sub

    <Fact>
    Public Sub EditChangeAndSaveUpdatesTheRow()
        AddBusiness("xunit before")
        FocusElsewhere()
        Press("Edit")
        Assert.Same(form.txtName, form.ActiveControl)
        form.txtName.Text = "xunit after"
        Press("Save")
        Assert.Equal("xunit after", StoredName())
    End Sub

    <Fact>
    Public Sub UndoDropsPendingEditsAndNewRecords()
        AddBusiness("xunit stored")
        Press("Edit")
        form.txtName.Text = "xunit typed"
        ' Undo after Edit restores the stored value in both the text box and the business object.
        Press("Undo")
        Assert.Equal("xunit stored", form.txtName.Text)
        Assert.Equal("xunit stored", form.BusinessBO.Name)
        Press("New")
        ' Undo after New drops the unsaved row, leaving only the one saved record.
        Press("Undo")
        Assert.Equal(1, form.BusinessBO.Count)
        Assert.Equal("xunit stored", form.txtName.Text)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheCurrentRecordFromTheDatabase()
        AddBusiness("xunit deleted")
        Dim id As Integer = form.BusinessBO.BusinessId
        Press("Delete")
        ' Nothing here means no row is left with that id.
        Assert.Null(Query("SELECT ""Name"" FROM dbo.""Business"" WHERE ""BusinessId"" = @p", id))
        Assert.Equal(0, form.BusinessBO.Count)
    End Sub

    <Fact>
    Public Sub NavigationMovesOverTheRecordsBusinessBOHolds()
        AddBusiness("xunit 1")
        AddBusiness("xunit 2")
        AddBusiness("xunit 3")
        Press("First")
        Assert.Equal("xunit 1", form.txtName.Text)
        Press("Next")
        Assert.Equal("xunit 2", form.BusinessBO.Name)
        Press("Last")
        Assert.Equal("xunit 3", form.txtName.Text)
        Press("Previous")
        Assert.Equal("xunit 2", form.txtName.Text)
    End Sub

    <Fact>
    Public Sub RequiredFieldBrokenStopsTheSaveAndIsShown()
        ' Adding Name at run time makes the empty name from New break a required-field rule.
        form.BusinessBO.RequiredFields.Add("Name")
        Press("New")
        Assert.Equal({"Name is required."}, Messages(Sub() Press("Save")))
        Assert.True(form.BusinessBO.Editing)
        ' PostgreSQL returns count(*) as bigint, hence the Long literal 0L.
        Assert.Equal(0L, Query("SELECT count(*) FROM dbo.""Business"" WHERE ""BusinessId"" = @p", form.BusinessBO.BusinessId))
        form.txtName.Text = "xunit required"
        ' After a name is typed, the same save shows no message and stores the row.
        Assert.Empty(Messages(Sub() Press("Save")))
        Assert.Equal("xunit required", StoredName())
    End Sub

    <Fact>
    Public Sub BrowseFindsNamesByStyleSortedAndLoadsTheChosenOne()
        AddBusiness("xunit Bravo")
        AddBusiness("xunit Beta")
        AddBusiness("xunit Alpha")
        Dim listed As String() = Nothing
        Messages(Sub() Press("Browse"),
                 Sub(dialog)
                     Dim find = Function(name As String) dialog.Controls.Find(name, True)(0)
                     ' EndsWith "a" matches "xunit Beta" and "xunit Alpha" but not "xunit Bravo".
                     ' The results are expected in sorted order, Alpha then Beta, so index 1
                     ' selects Beta.
                     CType(find("NameStyle"), ComboBox).SelectedItem = MicroFour.StrataFrame.UI.BrowseDialogAllSearchTypes.EndsWith
                     find("Name").Text = "a"
                     CType(find("Search"), Button).PerformClick()
                     Dim results = CType(find("Results"), ListView)
                     listed = results.Items.Cast(Of ListViewItem).Select(Function(item) item.Text).ToArray()
                     results.Items(1).Selected = True
                     CType(find("OK"), Button).PerformClick()
                 End Sub)
        Assert.Equal({"xunit Alpha", "xunit Beta"}, listed)
        Assert.Equal(2, form.BusinessBO.Count)
        Assert.Equal("xunit Beta", form.BusinessBO.Name)
        Assert.Equal("xunit Beta", form.txtName.Text)
    End Sub

    <Fact>
    Public Sub RefusedSaveRaisesBusinessBOThenFormErrorSavingAndSavesNoRow()
        Press("New")
        form.txtName.Text = "xunit held back"
        ' Adds a second pending row, so the save covers two records.
        form.BusinessBO.Add()
        Dim tooLong As New String("x"c, 201)
        form.txtName.Text = tooLong
        ' The 201-character name is expected to be refused. The business object's ErrorSaving
        ' message comes first, then the form's.
        Assert.Equal({"Business object ErrorSaving event triggered.", "Form ErrorSaving event triggered."}, Messages(Sub() Press("Save")))
        ' Even the first row, "xunit held back", must not be stored, since no "xunit" name exists
        ' afterwards.
        Assert.Equal(0L, Query("SELECT count(*) FROM dbo.""Business"" WHERE ""Name"" LIKE @p", "xunit%"))
        Assert.True(form.BusinessBO.Editing)
        Assert.Equal(tooLong, form.txtName.Text)
    End Sub

    <Fact>
    Public Sub BusinessBOSerializesWithItsRows()
        Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Using stream As New IO.MemoryStream()
            form.BusinessBO.Add()
            form.BusinessBO.Name = "xunit serialized"
            formatter.Serialize(stream, form.BusinessBO)
            ' The stream is rewound so Deserialize reads from the start of what Serialize wrote.
            stream.Position = 0
            Assert.Equal("xunit serialized", CType(formatter.Deserialize(stream), Test2BO_VB.BusinessBO).Name)
        End Using
    End Sub

End Class
