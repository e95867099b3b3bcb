' The part of the Workflow Designer and Workflow Server (host programs, not rebuilt) that the example host
' and the tests share: saving a definition, validating, publishing and running an activity.
Imports Laserfiche.Custom.Activities
Imports Laserfiche.RepositoryAccess
Imports Laserfiche.Workflow.Activities
Imports Laserfiche.Workflow.ComponentModel
Imports System.IO
Imports System.Workflow.ComponentModel

Namespace WorkflowHost
    Public Class ValidationErrorList
        Inherits List(Of String)
        Implements IValidationErrorCollection

        Public Sub AddError(message As String) Implements IValidationErrorCollection.AddError
            Add(message)
        End Sub
    End Class

    ''' <summary>
    ''' Gives each published value to the runtime activity's property of the same name.
    ''' </summary>
    Public Class ActivityPublisher
        Implements IWorkflowProxyPublisher

        Private ReadOnly _activity As CustomSingleEntryActivity

        Private Sub New(activity As CustomSingleEntryActivity)
            _activity = activity
        End Sub

        Public Sub AssignToProperty(proxy As Object, propertyName As String, value As Object) Implements IWorkflowProxyPublisher.AssignToProperty
            CallByName(_activity, propertyName, CallType.Let, value)
        End Sub

        ''' <summary>
        ''' Makes the runtime activity that the proxy's ActivityTypeAttribute names and publishes the proxy to it.
        ''' </summary>
        Public Shared Function Publish(proxy As CustomSingleEntryActivityProxy) As CustomSingleEntryActivity
            Dim activityType As Type = proxy.GetType().GetCustomAttribute(Of ActivityTypeAttribute)().ActivityType
            Dim activity = DirectCast(Activator.CreateInstance(activityType), CustomSingleEntryActivity)
            proxy.Publish(New ActivityPublisher(activity))
            Return activity
        End Function
    End Class

    Public Module WorkflowServer
        ''' <summary>
        ''' Runs the activity's Execute against the repository Session.
        ''' </summary>
        Public Function Run(activity As CustomSingleEntryActivity, session As Session) As ActivityExecutionStatus
            Return activity.Execute(New ActivityExecutionContext(session))
        End Function
    End Module

    ''' <summary>
    ''' Saves a proxy as workflow definition XML and reads it back.
    ''' </summary>
    Public Module WorkflowDefinition
        Public Function Save(proxy As CustomSingleEntryActivityProxy) As String
            Using writer As New StringWriter()
                Dim serializer As New XmlSerializer(proxy.GetType())
                serializer.Serialize(writer, proxy)
                Return writer.ToString()
            End Using
        End Function

        Public Function Load(Of T As CustomSingleEntryActivityProxy)(definition As String) As T
            Using reader As New StringReader(definition)
                Return DirectCast(New XmlSerializer(GetType(T)).Deserialize(reader), T)
            End Using
        End Function
    End Module
End Namespace
