Imports System.Configuration
Imports System.Windows.Forms
Imports Npgsql
Imports Xunit

''' <summary>
''' Drives frmBusinessMaintForm as the program creates it, through its toolbar, against dbo.Business.
''' </summary>
Public Class BusinessMaintenanceTests
    Implements IDisposable

    Private ReadOnly form As New frmBusinessMaintForm()

    Public Sub New()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Query("DELETE FROM dbo.""Business"" WHERE ""Name"" LIKE @p", "xunit%")
    End Sub

    Private Sub Press(button As String)
        CType(form.barDockControlTop.Controls(0), ToolStrip).Items(button).PerformClick()
    End Sub

    Private Sub AddBusiness(name As String)
        Press("New")
        form.txtName.Text = name
        Press("Save")
    End Sub

    Private Shared Function Query(sql As String, value As Object) As Object
        Using connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Test2_VB").ConnectionString)
            connection.Open()
            Dim command As New NpgsqlCommand(sql, connection)
            command.Parameters.AddWithValue("p", value)
            Return command.ExecuteScalar()
        End Using
    End Function

    Private Function StoredName() As Object
        Return Query("SELECT ""Name"" FROM dbo.""Business"" WHERE ""BusinessId"" = @p", form.BusinessBO.BusinessId)
    End Function

    ''' <summary>Runs the action; a timer closes each message it shows, and hands the browse dialog to onBrowse.</summary>
    Private Shared Function Messages(action As Action, Optional onBrowse As Action(Of Form) = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each window As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If window.Name = "MessageForm" Then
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
        Return shown
    End Function

    <Fact>
    Public Sub StartShowsHeaderToolbarAndNameFieldBoundToBusinessBO()
        Assert.Equal("Business Maintenance", form.GradientFormHeader1.Title)
        Assert.Equal("Maintain the business record below.", form.GradientFormHeader1.DetailText)
        Assert.Equal(10, CType(form.barDockControlTop.Controls(0), ToolStrip).Items.Count)
        Assert.Same(form.gbxDetails, form.txtName.Parent)
        Assert.Same(form.BusinessBO, form.txtName.BusinessObject)
        Assert.True(form.txtName.ReadOnly)
    End Sub

End Class
