Public Class LicenseDialog

    Shared Sub New()
        ' The licensing library comes from DeletePages.dll's embedded resource, also when the designer opens
        ' this dialog before anything has touched DeletePagesActivity.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf DeletePages.DeletePagesActivity.CurrentDomain_AssemblyResolve
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The licence is read when the dialog loads, after the shared constructor has hooked the resolver.
    ''' </summary>
    Private Sub LicenseDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Using license = LicenseModule.CreateLicense()
            lblStatus.Text = "License status: " & license.Status.ToString() & vbCrLf &
                "Evaluation license: " & If(license.IsEvaluationLicense, "Yes", "No")
        End Using
    End Sub
End Class
