' Deletes pages from the document bound to a Laserfiche workflow step, as a designer proxy paired
' with a runtime activity. The proxy holds the serialized Options string, a license dialog value
' and the Success and ReturnMessage tokens. It exposes them by name to the designer, reads them
' from and writes them to XML, validates Options and hands all four to the publisher. At run time,
' Execute checks the CryptoLicensing license and turns Options into a DeleteOptions object. It
' then builds a page set from the first-page, last-page, range and empty-page rules, deletes it
' under an exclusive lock, and can purge the deleted pages from the recycle bin. Errors are caught
' and reported through Success and ReturnMessage.
Imports Laserfiche.Workflow.Activities
Imports Laserfiche.Workflow.Activities.Custom
Imports Laserfiche.Workflow.ComponentModel
Imports Laserfiche.RepositoryAccess
Imports Laserfiche.Custom.Activities
Imports System.ComponentModel
Imports Laserfiche.Custom.Activities.Design
Imports Laserfiche.Workflow.Designer.Base
Imports System.Drawing
Imports System.Workflow.ComponentModel
Imports LogicNP.CryptoLicensing
Imports System.Reflection

Namespace DeletePages.DeletePages
    ''' <summary>
    ''' ActivityTypeAttribute links this design-time proxy to the runtime DeletePagesActivity below,
    ''' so values set here reach that class when the workflow is published.
    ''' </summary>
    <ActivityTypeAttribute(GetType(DeletePagesActivity))> _
    <ActivityImageAttribute("C:\Altador\Toolkit\DeletePages\DeletePages.ico", True)> _
    <DefaultProperty("Options")> _
    <Category("Altador Toolkit")> _
    <Description("Custom workflow activity to delete document pages.  Version 9.0.8  Copyright 2016 Altador LLC")> _
    <DisplayName("Delete Pages")> _
    Public Class DeletePagesActivityProxy
        Inherits Laserfiche.Custom.Activities.CustomSingleEntryActivityProxy

#Region "Property Name Constants"
        ''' <summary>
        ''' These names are the keys that GetPropertyNames, GetProperty, SetProperty, Publish, the
        ''' XML read and write methods and ValidateProperty all match on, so renaming one means
        ''' keeping every use in step.
        ''' </summary>
        Protected Const OptionsPropertyName As String = "Options"
        Protected Const LicenseDialogPropertyName As String = "LicenseDialog"
        Protected Const SuccessPropertyName As String = "Success"
        Protected Const ReturnMessagePropertyName As String = "ReturnMessage"
#End Region

#Region "Properties"
        ''' <summary>
        ''' Stored as a String even though the property is typed Object; it holds the serialized
        ''' DeleteOptions that OptionsControl edits and that ValidateProperty_Options and Execute
        ''' deserialize.
        ''' </summary>
        Private _Options As String = String.Empty
        <DisplayName("Options"), _
        CustomEditControlAttribute(GetType(OptionsControl)), _
        SortIndexAttribute(12)> _
        Public Property Options() As Object
            Get
                Return _Options
            End Get
            Set(ByVal value As Object)
                ' A change notification is raised only when the value really differs, so setting
                ' the same value again does not mark the activity as changed.
                If (Not Object.Equals(_Options, value)) Then
                    Dim oldValue As Object = _Options
                    ' CStr forces any assigned object to a String, so a value that cannot convert
                    ' throws here instead of being stored.
                    _Options = CStr(value)
                    OnPropertyChanged(OptionsPropertyName, oldValue, value)
                End If
            End Set
        End Property

        Private _LicenseDialog As Object = Nothing
        <CustomEditControlAttribute(GetType(LicenseControl)), _
        SortIndexAttribute(14), _
        DisplayName("License Dialog")> _
        Public Property LicenseDialog() As Object
            Get
                Return _LicenseDialog
            End Get
            Set(ByVal value As Object)
                If (Not Object.Equals(_LicenseDialog, value)) Then
                    Dim oldValue As Object = _LicenseDialog
                    _LicenseDialog = value
                    OnPropertyChanged(LicenseDialogPropertyName, oldValue, value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Hidden from the property grid by Browsable(False) but advertised as a token, so later
        ''' workflow steps can read whether the deletion succeeded.
        ''' </summary>
        Private _Success As Boolean = False
        <AdvertiseTokenAttribute(SuccessPropertyName), _
        DisplayName("Success"), _
        CheckboxAttribute("Check this box"), _
        Browsable(False), _
        SortIndexAttribute(16)> _
        Public Property Success() As Boolean
            Get
                Return _Success
            End Get
            Set(ByVal value As Boolean)
                If (Not _Success.Equals(value)) Then
                    Dim oldValue As Boolean = _Success
                    _Success = value
                    OnPropertyChanged(SuccessPropertyName, oldValue, value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Advertised as the Return Message token; Execute fills it with the exception text on
        ''' failure and an empty string on success.
        ''' </summary>
        Private _ReturnMessage As String = String.Empty
        <DisplayName("Return Message"), _
        AdvertiseTokenAttribute("Return Message"), _
        TextboxAttribute(False, CType(105553116266752, CustomTokenType), CType(0, CustomTokenType), 1, 32767, Nothing), _
        Browsable(False), _
        SortIndexAttribute(18)> _
        Public Property ReturnMessage() As String
            Get
                Return _ReturnMessage
            End Get
            Set(ByVal value As String)
                If (Not Object.Equals(_ReturnMessage, value)) Then
                    Dim oldValue As String = _ReturnMessage
                    _ReturnMessage = value
                    OnPropertyChanged(ReturnMessagePropertyName, oldValue, value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Delegates storage to the base class and only adds designer attributes, so the entry can
        ''' be chosen with the default selector and bound to a token.
        ''' </summary>
        <UseDefaultEntrySelectionEditControlAttribute(), _
        AllowBindingAttribute(True), _
        SortIndexAttribute(80), _
        DisplayName("Entry")> _
        Public Overrides Property EntryInformation() As EntryInformation82
            Get
                Return MyBase.EntryInformation
            End Get
            Set(ByVal value As EntryInformation82)
                MyBase.EntryInformation = value
            End Set
        End Property

#End Region

#Region "Methods"
        ''' <summary>
        ''' The base names come first and the four names of this activity are appended in a fixed
        ''' order, giving the designer the full list.
        ''' </summary>
        Public Overrides Function GetPropertyNames() As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
            Dim list As New List(Of String)(MyBase.GetPropertyNames())
            list.Add(OptionsPropertyName)
            list.Add(LicenseDialogPropertyName)
            list.Add(SuccessPropertyName)
            list.Add(ReturnMessagePropertyName)
            Return list.AsReadOnly()
        End Function

        ''' <summary>
        ''' Any name not matched here falls through to the base class, so entry-related properties
        ''' still resolve.
        ''' </summary>
        Public Overrides Function GetProperty(ByVal propertyName As String) As Object

            If propertyName = OptionsPropertyName Then
                Return Options
            End If
            If propertyName = LicenseDialogPropertyName Then
                Return LicenseDialog
            End If
            If propertyName = SuccessPropertyName Then
                Return Success
            End If
            If propertyName = ReturnMessagePropertyName Then
                Return ReturnMessage
            End If
            Return MyBase.GetProperty(propertyName)
        End Function

        ''' <summary>
        ''' Returns True when the name belongs to this activity; CBool and CStr conversions throw if
        ''' the value has an incompatible type.
        ''' </summary>
        Public Overrides Function SetProperty(ByVal propertyName As String, ByVal value As Object) As Boolean
            If propertyName = OptionsPropertyName Then
                Options = value
                Return True
            End If
            If propertyName = LicenseDialogPropertyName Then
                LicenseDialog = value
                Return True
            End If
            If propertyName = SuccessPropertyName Then
                Success = CBool(value)
                Return True
            End If
            If propertyName = ReturnMessagePropertyName Then
                ReturnMessage = CStr(value)
                Return True
            End If
            Return MyBase.SetProperty(propertyName, value)
        End Function

        ''' <summary>
        ''' Base properties are published first, then each of the four values is assigned by name to
        ''' the runtime activity's matching property.
        ''' </summary>
        Public Overrides Sub Publish(ByVal publisher As IWorkflowProxyPublisher)
            MyBase.Publish(publisher)

            publisher.AssignToProperty(Me, OptionsPropertyName, Options)
            publisher.AssignToProperty(Me, LicenseDialogPropertyName, LicenseDialog)
            publisher.AssignToProperty(Me, SuccessPropertyName, Success)
            publisher.AssignToProperty(Me, ReturnMessagePropertyName, ReturnMessage)
        End Sub

        '/// <summary>
        '/// Read the public properties of the activity
        '/// </summary>
        '/// <param name="reader"></param>
        Protected Overrides Sub ReadProperties(ByVal reader As System.Xml.XmlReader)
            ' Reads follow the same order as WriteProperties, with the base properties first and
            ' then the four named values.
            MyBase.ReadProperties(reader)
            Options = PropertySerializer.Deserialize(Of Object)(reader, OptionsPropertyName)
            LicenseDialog = PropertySerializer.Deserialize(Of Object)(reader, LicenseDialogPropertyName)
            Success = PropertySerializer.Deserialize(Of Boolean)(reader, SuccessPropertyName)
            ReturnMessage = PropertySerializer.Deserialize(Of String)(reader, ReturnMessagePropertyName)
        End Sub

        '/// <summary>
        '/// Write the public properties of the activity
        '/// </summary>
        '/// <param name="writer"></param>
        Protected Overrides Sub WriteProperties(ByVal writer As System.Xml.XmlWriter)
            MyBase.WriteProperties(writer)
            PropertySerializer.Serialize(Of Object)(Options, writer, OptionsPropertyName)
            PropertySerializer.Serialize(Of Object)(LicenseDialog, writer, LicenseDialogPropertyName)
            PropertySerializer.Serialize(Of Boolean)(Success, writer, SuccessPropertyName)
            PropertySerializer.Serialize(Of String)(ReturnMessage, writer, ReturnMessagePropertyName)
        End Sub

        '/// <summary>
        '/// Validate each property of the activity
        '/// </summary>
        '/// <param name="propertyName"></param>
        '/// <param name="collection"></param>
        Protected Overrides Sub ValidateProperty(ByVal propertyName As String, ByVal collection As Laserfiche.Workflow.ComponentModel.IValidationErrorCollection)
            ' Base validation always runs, then only the validator for the named property is
            ' called.
            MyBase.ValidateProperty(propertyName, collection)
            If propertyName = OptionsPropertyName Then
                ValidateProperty_Options(collection)
            End If

            If propertyName = LicenseDialogPropertyName Then
                ValidateProperty_LicenseDialog(collection)
            End If

            If propertyName = SuccessPropertyName Then
                ValidateProperty_Success(collection)
            End If

            If propertyName = ReturnMessagePropertyName Then
                ValidateProperty_ReturnMessage(collection)
            End If
        End Sub
        ' Validate each property individually

        Protected Overridable Sub ValidateProperty_Options(ByVal collection As Laserfiche.Workflow.ComponentModel.IValidationErrorCollection)
            ' Deserializes the same Options string that Execute uses, so the rules below reject
            ' settings that Execute would otherwise act on without effect.
            Dim pageOptions As DeleteOptions = ObjectSerializer.Deserialize(Of DeleteOptions)(CStr(Me.Options))

            ' Selected-page mode needs at least one of First Page, Last Page, Page Range or Delete
            ' Empty Pages; All Pages is not part of this check.
            If pageOptions.SelectedPages And (Not pageOptions.FirstPage And Not pageOptions.LastPage And Not pageOptions.PageRange And Not pageOptions.DeleteEmptyPages) Then
                collection.AddError("A page deletion option must be checked for Selected Page deletion.")
            End If

            ' A checked range with no text would give Execute nothing to split.
            If pageOptions.PageRange And String.IsNullOrEmpty(pageOptions.RangeValue) Then
                collection.AddError("Page range cannot be empty")
            End If
            pageOptions = Nothing
        End Sub

        ''' <summary>
        ''' These three hooks add no errors, so only Options can fail validation unless a subclass
        ''' overrides them.
        ''' </summary>
        Protected Overridable Sub ValidateProperty_LicenseDialog(ByVal collection As Laserfiche.Workflow.ComponentModel.IValidationErrorCollection)

        End Sub

        Protected Overridable Sub ValidateProperty_Success(ByVal collection As Laserfiche.Workflow.ComponentModel.IValidationErrorCollection)

        End Sub

        Protected Overridable Sub ValidateProperty_ReturnMessage(ByVal collection As Laserfiche.Workflow.ComponentModel.IValidationErrorCollection)

        End Sub

#End Region

    End Class
End Namespace

Namespace DeletePages

    ''' <summary>
    ''' Runtime half of the activity; its property values come from the proxy's Publish, and Execute
    ''' does the deletion.
    ''' </summary>
    Public Class DeletePagesActivity
        Inherits Laserfiche.Custom.Activities.CustomSingleEntryActivity

        ''' <summary>
        ''' The shared constructor registers the resolver once per AppDomain before the activity is
        ''' first used, so the licensing assembly can be found when Execute needs it.
        ''' </summary>
        Shared Sub New()
            AddHandler System.AppDomain.CurrentDomain.AssemblyResolve, AddressOf CurrentDomain_AssemblyResolve
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Serves only requests whose name contains LogicNP.CryptoLicensing, loading that assembly
        ''' from a manifest resource of this assembly whose name ends in
        ''' LogicNP.CryptoLicensing.dll; every other request gets Nothing so normal resolution
        ''' continues.
        ''' </summary>
        Public Shared Function CurrentDomain_AssemblyResolve(ByVal sender As Object, ByVal args As System.ResolveEventArgs) As System.Reflection.Assembly
            If (args.Name.Contains("LogicNP.CryptoLicensing")) Then

                For Each resource As String In System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceNames
                    If resource.EndsWith("LogicNP.CryptoLicensing.dll") Then
                        Using reader As System.IO.Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(resource)
                            ' The resource is read into memory with one Read call and loaded from
                            ' bytes, so no separate DLL file is needed on disk.
                            Dim buffer As Byte() = New Byte(CInt(reader.Length)) {}
                            reader.Read(buffer, 0, buffer.Length)

                            Return System.Reflection.Assembly.Load(buffer)
                        End Using
                    End If
                Next

            End If
            Return Nothing
        End Function

        ' specify implementation of the common properties or actions

        Private _Options As Object = String.Empty
        Public Property Options() As Object
            Get
                Return _Options
            End Get
            Set(ByVal value As Object)
                _Options = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as True at run time; Execute sets it on both the success and the failure path.
        ''' </summary>
        Private _Success As Boolean = True
        Public Property Success() As Boolean
            Get
                Return _Success
            End Get
            Set(ByVal value As Boolean)
                _Success = value
            End Set
        End Property

        Private _ReturnMessage As String = ""
        Public Property ReturnMessage() As String
            Get
                Return _ReturnMessage
            End Get
            Set(ByVal value As String)
                _ReturnMessage = value
            End Set
        End Property

        Private _LicenseDialog As Object = String.Empty
        Public Property LicenseDialog() As Object
            Get
                Return _LicenseDialog
            End Get
            Set(ByVal value As Object)
                _LicenseDialog = value
            End Set
        End Property

#End Region

#Region "Methods"

        Protected Overrides Function Execute(ByVal executionContext As ActivityExecutionContext) As ActivityExecutionStatus

            ' The Using block disposes the connection context after the Finally below has already
            ' closed the session.
            Using connectionContext = executionContext.OpenConnectionRA91()
                Dim session As Session = connectionContext.Connection

                Dim entryId As Integer
                Dim document As EntryInfo
                Dim license As CryptoLicense

                ' The entry id, license and entry info are obtained before Try so that the Finally
                ' can dispose the document and license and close the session.
                entryId = GetEntryInformation(executionContext).Id

                license = LicenseModule.CreateLicense()

                'get document
                document = Laserfiche.RepositoryAccess.Entry.GetEntryInfo(entryId, session)

                Try

                    ' The license is checked first, so an invalid or expired license stops the
                    ' step before any page is touched.
                    If Not license.Status = LogicNP.CryptoLicensing.LicenseStatus.Valid Then
                        Throw New Exception("This activity is not licensed or the evaluation period is over.")
                    End If

                    If document.EntryType <> EntryType.Document Then
                        Throw New Exception("Bound entry must be a document.")
                    End If

                    ' An empty document is reported as an error rather than treated as nothing to
                    ' delete.
                    If DirectCast(document, DocumentInfo).PageCount = 0 Then
                        Throw New Exception("No pages found in bound entry.")
                    End If

                    Dim doc As DocumentInfo = DirectCast(document, DocumentInfo)

                    Dim pageOptions As DeleteOptions = ObjectSerializer.Deserialize(Of DeleteOptions)(CStr(Me.Options))
                    Dim pageSet As New PageSet

                    If license.IsEvaluationLicense Then
                        Me.TrackInformation("The evaluation license for this activity is: " & license.Status.ToString)
                    End If

                    ' The exclusive lock covers both the all-pages deletion and the accumulated
                    ' page-set deletion; Unlock follows them.
                    doc.Lock(LockType.Exclusive)
                    ' All Pages wins over every other option: the rest of the selection logic is
                    ' skipped.
                    If pageOptions.AllPages Then
                        doc.DeletePages(doc.AllPages)
                    Else
                        If pageOptions.FirstPage Then
                            pageSet.AddPage(1)
                        End If

                        If pageOptions.LastPage Then
                            pageSet.AddPage(doc.PageCount)
                        End If

                        If pageOptions.PageRange Then
                            ' Each comma-separated token is either a range "a-b" or a single page.
                            ' With 5 pages, "2-4,7" adds pages 2 to 4 and skips 7, which is not in
                            ' the document. A token that is not a number makes CInt throw, and the
                            ' Catch then reports it.
                            For Each token As String In pageOptions.RangeValue.Split(","c)
                                If token.Contains("-") Then
                                    Dim startPage As Integer = CInt(token.Substring(0, token.IndexOf("-")))
                                    Dim endPage As Integer = CInt(token.Substring(token.IndexOf("-") + 1))

                                    ' Only the end is clamped. With 5 pages, "3-9" becomes 3-5,
                                    ' while a start beyond the page count still makes the range
                                    ' fail the ContainsRange test and be skipped.
                                    If endPage > doc.PageCount Then
                                        endPage = doc.PageCount
                                    End If

                                    If doc.AllPages.ContainsRange(New PageRange(startPage, endPage)) Then
                                        pageSet.AddRange(New PageRange(startPage, endPage))
                                    End If
                                ElseIf doc.AllPages.ContainsPage(CInt(token)) Then
                                    pageSet.AddPage(CInt(token))
                                End If
                            Next
                        End If

                        If pageOptions.DeleteEmptyPages Then
                            Dim pageList = doc.GetPageInfos()
                            For Each item As PageInfo In pageList
                                ' A page is added when its image data is strictly smaller than
                                ' DeleteThreshold or, through ElseIf, when it has no text data.
                                ' For example, with a threshold of 1000, a page of 800 bytes is
                                ' added whether or not it has text.
                                If pageOptions.PagesLessThan And item.ImageDataSize < pageOptions.DeleteThreshold Then
                                    pageSet.AddPage(item.PageNumber)
                                ElseIf pageOptions.PagesWithoutText And item.TextDataSize = 0 Then
                                    pageSet.AddPage(item.PageNumber)
                                End If
                            Next
                        End If

                        ' All selected pages are deleted in one call after every rule has added to
                        ' the set.
                        doc.DeletePages(pageSet)
                    End If

                    doc.Unlock()

                    If pageOptions.PurgeEntries Then
                        ' Listing rows come for this entry sorted by deletion date, oldest first.
                        Dim recyclebinItems As RecycleBinListing = RecycleBin.GetListing(entryId, RecycleBinColumn.DateDeleted, SortDirection.Ascending, session)

                        For Each item As RecycleBinListingRow In recyclebinItems
                            ' Only rows for this entry id with object type Pages, the deleted pages,
                            ' are purged. Other rows in the listing are left alone.
                            If item.EntryId = entryId AndAlso item.ObjectType = RecycleBinObjectType.Pages Then
                                item.Purge()
                            End If
                        Next
                    End If

                    doc.Dispose()
                    ' Success and an empty message are set only after deletion and any purge
                    ' finish without an exception.
                    Success = True
                    ReturnMessage = ""

                Catch ex As Exception
                    ' Any failure in the Try block, including the licence, entry type, page count
                    ' and parsing checks, ends here: the step is closed with Success False and the
                    ' exception text as ReturnMessage. The error is also tracked.
                    Success = False
                    ReturnMessage = ex.Message
                    TrackError(ex)
                    ' Returning from Catch still runs the Finally block, but skips the base
                    ' Execute call that the success path reaches.
                    Return ActivityExecutionStatus.Closed

                Finally
                    document.Dispose()
                    session.Close()
                    license.Dispose()
                End Try
            End Using

            ' Only the success path reaches this call, handing final status back to the base
            ' class.
            Return MyBase.Execute(executionContext)
        End Function

#End Region
    End Class
End Namespace
