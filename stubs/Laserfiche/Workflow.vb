' Stand-ins for the Laserfiche Workflow SDK and for the two Windows Workflow Foundation types the activity
' uses (Mono has no Workflow Foundation). Called members only; the host programs are not rebuilt. The example
' host reads ActivityType, SortIndex and CustomEditControl; the other attributes keep nothing, as only the real
' designer reads them.
Imports Laserfiche.Custom.Activities.Design
Imports Laserfiche.RepositoryAccess
Imports Laserfiche.Workflow.ComponentModel
Imports Laserfiche.Workflow.Activities
Imports System.Workflow.ComponentModel

Namespace System.Workflow.ComponentModel
    Public Enum ActivityExecutionStatus
        Closed
    End Enum

    ''' <summary>
    ''' What the server hands a running activity: the services it may ask for, such as the repository Session.
    ''' </summary>
    Public NotInheritable Class ActivityExecutionContext
        Implements Global.System.IServiceProvider

        Private ReadOnly _services As Object()

        Public Sub New(ParamArray services As Object())
            _services = services
        End Sub

        Public Function GetService(serviceType As Global.System.Type) As Object Implements Global.System.IServiceProvider.GetService
            Return _services.FirstOrDefault(Function(service) serviceType.IsInstanceOfType(service))
        End Function
    End Class
End Namespace

Namespace Laserfiche.Workflow.ComponentModel
    Public Interface IValidationErrorCollection
        Sub AddError(message As String)
    End Interface

    Public Interface IWorkflowProxyPublisher
        Sub AssignToProperty(proxy As Object, propertyName As String, value As Object)
    End Interface

    ''' <summary>
    ''' Writes and reads one property of a workflow definition as an element of that name.
    ''' </summary>
    Public NotInheritable Class PropertySerializer
        Public Shared Sub Serialize(Of T)(value As T, writer As XmlWriter, elementName As String)
            Dim serializer As New XmlSerializer(GetType(T), New XmlRootAttribute(elementName))
            serializer.Serialize(writer, value)
        End Sub

        ''' <summary>
        ''' An element that is missing gives the default of T and leaves the reader where it was.
        ''' </summary>
        Public Shared Function Deserialize(Of T)(reader As XmlReader, elementName As String) As T
            If Not reader.IsStartElement(elementName) Then
                Return Nothing
            End If
            Dim serializer As New XmlSerializer(GetType(T), New XmlRootAttribute(elementName))
            Return serializer.Deserialize(reader)
        End Function
    End Class
End Namespace

Namespace Laserfiche.Workflow.Activities
    ''' <summary>
    ''' The repository entry an activity is bound to.
    ''' </summary>
    Public Class EntryInformation82
        Public Property Id As Integer
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class ActivityTypeAttribute
        Inherits Attribute

        Public Sub New(activityType As Type)
            Me.ActivityType = activityType
        End Sub

        Public ReadOnly Property ActivityType As Type
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class ActivityImageAttribute
        Inherits Attribute

        Public Sub New(path As String, isIcon As Boolean)
        End Sub
    End Class

    ''' <summary>
    ''' What OpenConnectionRA91 gives: the repository Session the activity runs against.
    ''' </summary>
    Public NotInheritable Class ConnectionContext
        Implements IDisposable

        Public Sub New(connection As Session)
            Me.Connection = connection
        End Sub

        Public ReadOnly Property Connection As Session

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The activity closes the Session itself.
        End Sub
    End Class

    Public Module ActivityExecutionContextExtensions
        <Extension()>
        Public Function OpenConnectionRA91(executionContext As ActivityExecutionContext) As ConnectionContext
            Return New ConnectionContext(DirectCast(executionContext.GetService(GetType(Session)), Session))
        End Function
    End Module
End Namespace

Namespace Laserfiche.Workflow.Activities.Custom
    Public Enum CustomTokenType As Long
        None = 0
    End Enum

    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class AdvertiseTokenAttribute
        Inherits Attribute

        Public Sub New(tokenName As String)
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class CheckboxAttribute
        Inherits Attribute

        Public Sub New(text As String)
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class TextboxAttribute
        Inherits Attribute

        Public Sub New(multiline As Boolean, allowedTokens As CustomTokenType, excludedTokens As CustomTokenType, minimumLength As Integer, maximumLength As Integer, defaultText As String)
        End Sub
    End Class
End Namespace

Namespace Laserfiche.Workflow.Designer.Base
    ''' <summary>
    ''' Where a property stands in the property pane, lowest first.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class SortIndexAttribute
        Inherits Attribute

        Public Sub New(index As Integer)
            Me.Index = index
        End Sub

        Public ReadOnly Property Index As Integer
    End Class

    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class AllowBindingAttribute
        Inherits Attribute

        Public Sub New(allow As Boolean)
        End Sub
    End Class
End Namespace

Namespace Laserfiche.Custom.Activities.Design
    ''' <summary>
    ''' The EditPanelControlBase type that edits a property in the property pane.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class CustomEditControlAttribute
        Inherits Attribute

        Public Sub New(controlType As Type)
            Me.ControlType = controlType
        End Sub

        Public ReadOnly Property ControlType As Type
    End Class

    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class UseDefaultEntrySelectionEditControlAttribute
        Inherits Attribute
    End Class
End Namespace

Namespace Laserfiche.Custom.Activities
    ''' <summary>
    ''' The designer's side of an activity bound to one entry. It is saved in the workflow definition as XML.
    ''' </summary>
    Public MustInherit Class CustomSingleEntryActivityProxy
        Implements IXmlSerializable, INotifyPropertyChanged

        Private Const EntryPropertyName As String = "EntryInformation"

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Overridable Property EntryInformation As EntryInformation82

        Public Overridable Function GetPropertyNames() As ReadOnlyCollection(Of String)
            Return New List(Of String) From {EntryPropertyName}.AsReadOnly()
        End Function

        Public Overridable Function GetProperty(propertyName As String) As Object
            Return If(propertyName = EntryPropertyName, EntryInformation, Nothing)
        End Function

        Public Overridable Function SetProperty(propertyName As String, value As Object) As Boolean
            If propertyName <> EntryPropertyName Then
                Return False
            End If
            EntryInformation = value
            Return True
        End Function

        Public Overridable Sub Publish(publisher As IWorkflowProxyPublisher)
            publisher.AssignToProperty(Me, EntryPropertyName, EntryInformation)
        End Sub

        ''' <summary>
        ''' Validates every property, as the designer does before it publishes.
        ''' </summary>
        Public Sub Validate(collection As IValidationErrorCollection)
            For Each propertyName In GetPropertyNames()
                ValidateProperty(propertyName, collection)
            Next
        End Sub

        Protected Overridable Sub ValidateProperty(propertyName As String, collection As IValidationErrorCollection)
        End Sub

        Protected Overridable Sub OnPropertyChanged(propertyName As String, oldValue As Object, newValue As Object)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

        Protected Overridable Sub ReadProperties(reader As XmlReader)
            EntryInformation = PropertySerializer.Deserialize(Of EntryInformation82)(reader, EntryPropertyName)
        End Sub

        Protected Overridable Sub WriteProperties(writer As XmlWriter)
            PropertySerializer.Serialize(EntryInformation, writer, EntryPropertyName)
        End Sub

        Public Function GetSchema() As Schema.XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
            Dim isEmpty As Boolean = reader.IsEmptyElement
            reader.ReadStartElement()
            If Not isEmpty Then
                ReadProperties(reader)
                reader.ReadEndElement()
            End If
        End Sub

        Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml
            WriteProperties(writer)
        End Sub
    End Class

    ''' <summary>
    ''' The server's side of an activity bound to one entry. The proxy's Publish fills its properties.
    ''' </summary>
    Public MustInherit Class CustomSingleEntryActivity
        Public Property EntryInformation As EntryInformation82

        Protected Function GetEntryInformation(executionContext As ActivityExecutionContext) As EntryInformation82
            Return EntryInformation
        End Function

        Protected Friend Overridable Function Execute(executionContext As ActivityExecutionContext) As ActivityExecutionStatus
            Return ActivityExecutionStatus.Closed
        End Function

        Protected Sub TrackInformation(message As String)
            Console.WriteLine("Tracked information: " & message)
        End Sub

        Protected Sub TrackError(ex As Exception)
            Console.WriteLine("Tracked error: " & ex.Message)
        End Sub
    End Class
End Namespace
