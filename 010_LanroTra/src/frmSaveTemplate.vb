''' <summary>
''' Lets the user save the active chart's template under a name, or delete templates by name,
''' depending on the SubmitMode passed to the Saver control. When Saver reports a submitted name in
''' Save mode, templates with that name are deleted first and the current template is added, so an
''' existing name is replaced. It then raises TemplateSavedEvent with the description returned by
''' the add. In Delete mode the templates are removed and TemplateDeletedEvent is raised. The form
''' closes after either action, when Saver is disposed, or when Close is pressed.
''' </summary>
Public Class frmSaveTemplate
    Public Event TemplateSavedEvent(ByVal item As String, ByVal description As String)
    Public Event TemplateDeletedEvent(ByVal item As String)
    Public WriteOnly Property SubmitMode As OurControls.Saver.Mode
        Set(ByVal value As OurControls.Saver.Mode)
            Saver1.SubmitMode = value
        End Set
    End Property

    Private _chartID As Integer

    Private Sub frmSaveTemplate_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AddHandler Saver1.ItemSubmittedEvent, AddressOf ItemSubmitted
        AcceptButton = Saver1.SaveButton
    End Sub

    Private Sub ItemSubmitted(ByVal item As String)
        'use global dbaccess class to save template to db
        Dim o_dbaccess As DbData.dbAccess = DbData.dbAccess.GetInstance
        If Saver1.SubmitMode = OurControls.Saver.Mode.Save Then
            Dim rows = o_dbaccess.DeleteTemplatesByNameFromDB(item)
            Dim result = o_dbaccess.AddTemplateToDB(item, Processing.ClsGlobalConfig.ChartContainer.ActiveChart.Template)
            RaiseEvent TemplateSavedEvent(item, result.description)
        Else
            Dim rows = o_dbaccess.DeleteTemplatesByNameFromDB(item)
            RaiseEvent TemplateDeletedEvent(item)
        End If
        Me.Close()
    End Sub
    Public Sub AddItem(ByVal item As String)
        Saver1.AddItem(item)
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub CloseMe(ByVal sender As Object, ByVal e As EventArgs) Handles Saver1.Disposed
        ' Saver is also disposed with this form, which is then closing already.
        If Not Disposing Then Me.Close()
    End Sub
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
