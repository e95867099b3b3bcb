' Stand-ins for the Laserfiche UI library: the property pane's edit control base and its message box.

Namespace Laserfiche.ComponentModel
    Public Class PropertyValueChangedEventArgs
        Inherits EventArgs

        Public Sub New(oldValue As Object, newValue As Object)
            Me.OldValue = oldValue
            Me.NewValue = newValue
        End Sub

        Public ReadOnly Property OldValue As Object
        Public ReadOnly Property NewValue As Object
    End Class
End Namespace

Namespace Laserfiche.UI.EditPanel
    ''' <summary>
    ''' A control that edits one property of an activity proxy in the property pane. The pane sets Context
    ''' to the proxy, sets Value from the property and calls Load; each new Value is raised in ValueChanged.
    ''' </summary>
    Public Class EditPanelControlBase
        Inherits UserControl

        Public Event ValueChanged As EventHandler(Of Laserfiche.ComponentModel.PropertyValueChangedEventArgs)

        Private _value As Object
        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                Dim oldValue As Object = _value
                _value = value
                OnValueChanged(New Laserfiche.ComponentModel.PropertyValueChangedEventArgs(oldValue, value))
            End Set
        End Property

        Private _context As Object
        Public Property Context As Object
            Get
                Return _context
            End Get
            Set(value As Object)
                _context = value
                OnContextChanged()
            End Set
        End Property

        Protected Overridable Sub OnValueChanged(e As Laserfiche.ComponentModel.PropertyValueChangedEventArgs)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        Protected Overridable Sub OnContextChanged()
        End Sub

        Public Overridable Shadows Sub Load()
        End Sub

        Public Overridable Sub Save()
        End Sub

        Public Overridable Sub EditProperty()
        End Sub
    End Class
End Namespace

Namespace Laserfiche.UI
    Public Enum LfMessageBoxConfiguration
        BtnOK
        [Error]
    End Enum

    Public NotInheritable Class LfMessageBox
        Public Shared Function Show(text As String, caption As String, configuration As LfMessageBoxConfiguration) As DialogResult
            Dim icon As MessageBoxIcon = If(configuration = LfMessageBoxConfiguration.Error, MessageBoxIcon.Error, MessageBoxIcon.None)
            Return MessageBox.Show(text, caption, MessageBoxButtons.OK, icon)
        End Function
    End Class
End Namespace
