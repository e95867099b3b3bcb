Imports System.Reflection
Imports System.Workflow.ComponentModel
Imports DeletePages.DeletePages
Imports DeletePages.DeletePages.DeletePages
Imports Laserfiche.RepositoryAccess
Imports Laserfiche.Workflow.Activities
Imports WorkflowHost

Public Class DeletePagesTests

    ''' <summary>
    ''' Searches the whole control tree and takes the first match, so a misspelt name throws
    ''' IndexOutOfRangeException and a control of another type throws InvalidCastException.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Raises a control's event as a user's action would, through its protected On method.
    ''' </summary>
    Private Shared Sub Raise(control As Control, onMethod As String, e As EventArgs)
        ' The method is looked up on Control with the exact argument type, so e must be of the
        ' type the On method declares, such as KeyPressEventArgs for OnKeyPress; Invoke still
        ' dispatches to a subclass's override.
        GetType(Control).GetMethod(onMethod, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(control, {e})
    End Sub

    ''' <summary>
    ''' Runs the action while a timer closes each window that it opens, and gives back what they showed.
    ''' </summary>
    Private Shared Function ShownWhile(action As Action) As String
        Dim shown As String = ""
        ' A Windows Forms timer ticks only while messages are pumped, which a modal dialog does,
        ' so it fires while action waits on a shown window and closing the window lets action
        ' return.
        Dim closer As New Timer() With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    ' The open forms are copied first because Close removes each
                                    ' form from Application.OpenForms during the loop.
                                    For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        ' Only the form's direct controls are read; for a dialog
                                        ' with a status label this gives, for example,
                                        ' "LicenseDialog: License status: NotLicensed ...".
                                        shown &= form.GetType().Name & ": " & String.Join(" ", form.Controls.Cast(Of Control)().Select(Function(c) c.Text))
                                        form.Close()
                                    Next
                                End Sub
        closer.Start()
        action()
        closer.Stop()
        Return shown
    End Function

    Private Shared Function BoundProxy(session As Session, options As DeleteOptions) As DeletePagesActivityProxy
        Dim document As New DocumentInfo(session)
        For page As Integer = 1 To 3
            ' Each page has 1000 bytes of image data and 0, 1 and 2 bytes of text, so page 1 is
            ' the only page without text.
            document.AppendPage(1000, page - 1)
        Next
        Return New DeletePagesActivityProxy With {
            .EntryInformation = New EntryInformation82 With {.Id = document.Id},
            .Options = ObjectSerializer.Serialize(options)}
    End Function

    <Fact>
    Public Sub OptionsControl_SavesEachChoiceAndShowsItAgain()
        Dim pane As New OptionsControl()
        pane.Value = String.Empty
        Find(Of RadioButton)(pane, "uiSelectedPagesRadioButton").Checked = True
        Find(Of CheckBox)(pane, "uiFirstPageCheckBox").Checked = True
        Find(Of CheckBox)(pane, "uiPageRangeCheckBox").Checked = True
        Find(Of TextBox)(pane, "uiPageRangeTextBox").Text = "1,3-5"
        Find(Of CheckBox)(pane, "uiEmptyPagesCheckBox").Checked = True
        Find(Of RadioButton)(pane, "uiBytesRadioButton").Checked = True
        Find(Of NumericUpDown)(pane, "uiBytesNumeric").Value = 500
        Find(Of CheckBox)(pane, "uiPurgePagesCheckBox").Checked = True

        ' The control's Value is read back as the serialized options string, so this checks what
        ' the control itself stored after each click.
        Dim saved = ObjectSerializer.Deserialize(Of DeleteOptions)(CStr(pane.Value))
        Assert.False(saved.AllPages)
        ' VB's And on Booleans evaluates every operand, and the result is True only when all six
        ' choices are set.
        Assert.True(saved.SelectedPages And saved.FirstPage And saved.PageRange And saved.DeleteEmptyPages And saved.PagesLessThan And saved.PurgeEntries)
        Assert.False(saved.LastPage Or saved.PagesWithoutText)
        Assert.Equal("1,3-5", saved.RangeValue)
        Assert.Equal(500, saved.DeleteThreshold)

        ' A fresh control given only the saved string must rebuild every check, the enabled panel
        ' and the numeric, with no state carried over from the first control.
        Dim reopened As New OptionsControl()
        reopened.Value = pane.Value
        Assert.True(Find(Of RadioButton)(reopened, "uiSelectedPagesRadioButton").Checked)
        Assert.True(Find(Of Panel)(reopened, "uiSelectedPagesPanel").Enabled)
        Assert.True(Find(Of CheckBox)(reopened, "uiFirstPageCheckBox").Checked)
        Assert.False(Find(Of CheckBox)(reopened, "uiLastPageCheckBox").Checked)
        Assert.Equal("1,3-5", Find(Of TextBox)(reopened, "uiPageRangeTextBox").Text)
        Assert.True(Find(Of RadioButton)(reopened, "uiBytesRadioButton").Checked)
        Assert.True(Find(Of NumericUpDown)(reopened, "uiBytesNumeric").Enabled)
        Assert.Equal(500D, Find(Of NumericUpDown)(reopened, "uiBytesNumeric").Value)
        Assert.True(Find(Of CheckBox)(reopened, "uiPurgePagesCheckBox").Checked)

        ' A stored threshold beyond the numeric's range is reported, and later choices still save.
        Assert.NotEmpty(ShownWhile(Sub() reopened.Value = ObjectSerializer.Serialize(New DeleteOptions With {.AllPages = False, .SelectedPages = True, .DeleteThreshold = 100000})))
        Find(Of CheckBox)(reopened, "uiLastPageCheckBox").Checked = True
        Assert.True(ObjectSerializer.Deserialize(Of DeleteOptions)(CStr(reopened.Value)).LastPage)
    End Sub

    <Fact>
    Public Sub OptionsControl_RangeBoxTakesOnlyRangeKeys()
        Dim box = Find(Of TextBox)(New OptionsControl(), "uiPageRangeTextBox")
        ' Four keys are tried: a digit, the hyphen, the comma and Backspace; Handled staying False
        ' means the box takes the key.
        For Each key As Char In "0-," & ControlChars.Back
            Dim accepted As New KeyPressEventArgs(key)
            Raise(box, "OnKeyPress", accepted)
            Assert.False(accepted.Handled)
        Next
        Dim letter As New KeyPressEventArgs("a"c)
        Raise(box, "OnKeyPress", letter)
        Assert.True(letter.Handled)
    End Sub

    <Fact>
    Public Sub OptionsControl_AllPagesShowsNoSelectedPageChoices()
        Dim pane As New OptionsControl()
        ' AllPages is left at its default, which the last test shows is True, so the all-pages
        ' choice wins and the stored FirstPage and RangeValue must not show.
        pane.Value = ObjectSerializer.Serialize(New DeleteOptions With {.FirstPage = True, .RangeValue = "2"})
        Assert.True(Find(Of RadioButton)(pane, "uiAllPagesRadioButton").Checked)
        Assert.False(Find(Of Panel)(pane, "uiSelectedPagesPanel").Enabled)
        Assert.False(Find(Of CheckBox)(pane, "uiFirstPageCheckBox").Checked)
        Assert.Equal("", Find(Of TextBox)(pane, "uiPageRangeTextBox").Text)
    End Sub

    <Fact>
    Public Sub LicenseControl_LightensOnHoverAndClickShowsTheLicenceStatus()
        Dim label = Find(Of Label)(New LicenseControl(), "lblSetup")
        Raise(label, "OnMouseEnter", EventArgs.Empty)
        ' GetBrightness gives HSL lightness from 0 to 1; the assert needs the hover colour to be
        ' lighter than the colour after MouseLeave.
        Dim hovered As Single = label.BackColor.GetBrightness()
        Raise(label, "OnMouseLeave", EventArgs.Empty)
        Assert.True(hovered > label.BackColor.GetBrightness())

        Assert.StartsWith("LicenseDialog: License status: NotLicensed", ShownWhile(Sub() Raise(label, "OnClick", EventArgs.Empty)))
    End Sub

    <Fact>
    Public Sub ValidateProperty_NamesEachMissingChoice()
        ' The proxy has no EntryInformation, so any errors that come back come from the options
        ' alone.
        Dim errorsFor = Function(options As DeleteOptions)
                            Dim errors As New ValidationErrorList()
                            Dim proxy As New DeletePagesActivityProxy With {.Options = ObjectSerializer.Serialize(options)}
                            proxy.Validate(errors)
                            Return errors
                        End Function
        ' The errors are compared as an ordered sequence, so each case must give exactly these
        ' messages and no others.
        Assert.Equal({"A page deletion option must be checked for Selected Page deletion."}, errorsFor(New DeleteOptions With {.AllPages = False, .SelectedPages = True}))
        Assert.Equal({"Page range cannot be empty"}, errorsFor(New DeleteOptions With {.AllPages = False, .SelectedPages = True, .PageRange = True}))
        Assert.Empty(errorsFor(New DeleteOptions With {.AllPages = False, .SelectedPages = True, .PageRange = True, .RangeValue = "2-3"}))
    End Sub

    <Fact>
    Public Sub Definition_SavedAndLoadedKeepsEveryProperty()
        Dim proxy = BoundProxy(New Session(), New DeleteOptions With {.LastPage = True})
        proxy.Success = True
        proxy.ReturnMessage = "Done"
        ' Round trip through XmlSerializer, the same path the example host takes before
        ' publishing.
        Dim loaded = WorkflowDefinition.Load(Of DeletePagesActivityProxy)(WorkflowDefinition.Save(proxy))
        Assert.Equal(proxy.Options, loaded.Options)
        Assert.Null(loaded.LicenseDialog)
        Assert.True(loaded.Success)
        Assert.Equal("Done", loaded.ReturnMessage)
        Assert.Equal(proxy.EntryInformation.Id, loaded.EntryInformation.Id)
    End Sub

    <Fact>
    Public Sub Publish_GivesTheActivityEachValue()
        Dim proxy = BoundProxy(New Session(), New DeleteOptions With {.LastPage = True})
        proxy.ReturnMessage = "Published"
        Dim activity = DirectCast(ActivityPublisher.Publish(proxy), DeletePagesActivity)
        Assert.Equal(proxy.Options, activity.Options)
        ' Success was never set on the proxy, so publishing carries over its default of False.
        Assert.False(activity.Success)
        Assert.Equal("Published", activity.ReturnMessage)
        Assert.Equal(proxy.EntryInformation.Id, activity.EntryInformation.Id)
    End Sub

    <Fact>
    Public Sub Execute_UnlicensedChangesNothing()
        Dim session As New Session()
        Dim activity = DirectCast(ActivityPublisher.Publish(BoundProxy(session, New DeleteOptions())), DeletePagesActivity)
        Dim tracked As New StringWriter()
        Dim console = System.Console.Out
        ' Tracked messages go to Console, so output is captured here, and Finally restores it even
        ' when the assertion fails.
        System.Console.SetOut(tracked)
        Try
            Assert.Equal(ActivityExecutionStatus.Closed, WorkflowServer.Run(activity, session))
        Finally
            System.Console.SetOut(console)
        End Try
        Assert.False(activity.Success)
        Assert.Equal("This activity is not licensed or the evaluation period is over.", activity.ReturnMessage)
        Assert.Contains(activity.ReturnMessage, tracked.ToString())
        ' The document is fetched again from the Session to show that an unlicensed run deletes
        ' none of the three pages.
        Assert.Equal(3, DirectCast(Entry.GetEntryInfo(activity.EntryInformation.Id, session), DocumentInfo).PageCount)
    End Sub

    <Fact>
    Public Sub AssemblyResolve_LoadsOnlyTheEmbeddedLicensingLibrary()
        Dim folder = Path.GetDirectoryName(GetType(DeletePagesActivity).Assembly.Location)
        ' The licensing library is not in the output folder, so a successful resolve must have
        ' loaded it from somewhere else.
        Assert.False(File.Exists(Path.Combine(folder, "LogicNP.CryptoLicensing.dll")))
        ' A full assembly name with version, culture and key token is passed, so the resolver must
        ' match on the simple name; any other name must give Nothing.
        Dim licensing = DeletePagesActivity.CurrentDomain_AssemblyResolve(Nothing, New ResolveEventArgs("LogicNP.CryptoLicensing, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null"))
        Assert.Equal("LogicNP.CryptoLicensing", licensing.GetName().Name)
        Assert.Null(DeletePagesActivity.CurrentDomain_AssemblyResolve(Nothing, New ResolveEventArgs("Other.Library")))
    End Sub

    <Fact>
    Public Sub ObjectSerializer_GivesNothingForBadInputAndDefaultsForEmpty()
        Assert.Null(ObjectSerializer.Serialize(Nothing))
        ' Truncated XML gives Nothing instead of throwing, while an empty string gives a
        ' DeleteOptions with its default values.
        Assert.Null(ObjectSerializer.Deserialize(Of DeleteOptions)("<DeleteOptions><AllPages>"))
        Dim defaults = ObjectSerializer.Deserialize(Of DeleteOptions)("")
        Assert.True(defaults.AllPages And defaults.PagesWithoutText)
        Assert.False(defaults.SelectedPages Or defaults.PurgeEntries)
    End Sub
End Class
