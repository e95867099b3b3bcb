Imports DeletePages.DeletePages
Imports DeletePages.DeletePages.DeletePages
Imports Laserfiche.Custom.Activities.Design
Imports Laserfiche.RepositoryAccess
Imports Laserfiche.UI.EditPanel
Imports Laserfiche.Workflow.Activities
Imports Laserfiche.Workflow.Designer.Base
Imports WorkflowHost

''' <summary>
''' Example host: does the Workflow Designer's part (the property pane, validation, saving and reloading the
''' definition) and the Workflow Server's part (publishing and running the activity) on the stand-ins in stubs/.
''' </summary>
Module Program
    Sub Main()
        Dim session As New Session()
        Dim document As New DocumentInfo(session)
        document.AppendPage(48000, 1200)
        document.AppendPage(300, 0)
        document.AppendPage(52000, 900)
        Dim proxy As New DeletePagesActivityProxy With {.EntryInformation = New EntryInformation82 With {.Id = document.Id}}

        ShowPropertyPane(proxy)

        Dim errors As New ValidationErrorList()
        proxy.Validate(errors)
        If errors.Count > 0 Then
            errors.ForEach(AddressOf Console.WriteLine)
            Return
        End If

        Dim definition As String = WorkflowDefinition.Save(proxy)
        Console.WriteLine(definition)
        Dim activity = DirectCast(ActivityPublisher.Publish(WorkflowDefinition.Load(Of DeletePagesActivityProxy)(definition)), DeletePagesActivity)
        Console.WriteLine("Pages before: " & document.PageCount)
        WorkflowServer.Run(activity, session)
        Console.WriteLine("Success: " & activity.Success)
        Console.WriteLine("Return Message: " & activity.ReturnMessage)
        Console.WriteLine("Pages after: " & document.PageCount)
    End Sub

    ''' <summary>
    ''' One edit control for each property that names one, in SortIndex order, under its display name. Each
    ''' new value goes back to the proxy.
    ''' </summary>
    Private Sub ShowPropertyPane(proxy As DeletePagesActivityProxy)
        Dim pane As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True}
        Dim editable = proxy.GetType().GetProperties().Where(Function(p) p.IsDefined(GetType(CustomEditControlAttribute), True))
        For Each edited In editable.OrderBy(Function(p) p.GetCustomAttribute(Of SortIndexAttribute)().Index)
            Dim propertyName As String = edited.Name
            Dim control = DirectCast(Activator.CreateInstance(edited.GetCustomAttribute(Of CustomEditControlAttribute)().ControlType), EditPanelControlBase)
            pane.Controls.Add(New Label With {.Text = edited.GetCustomAttribute(Of DisplayNameAttribute)().DisplayName, .AutoSize = True})
            pane.Controls.Add(control)
            control.Context = proxy
            control.Value = proxy.GetProperty(propertyName)
            control.Load()
            AddHandler control.ValueChanged, Sub(sender, e) proxy.SetProperty(propertyName, e.NewValue)
        Next
        Using window As New Form With {.Text = proxy.GetType().GetCustomAttribute(Of DisplayNameAttribute)().DisplayName, .ClientSize = New Drawing.Size(320, 440)}
            window.Controls.Add(pane)
            Application.Run(window)
        End Using
    End Sub
End Module
