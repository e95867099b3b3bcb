' An edit-panel control whose edit action opens a LicenseDialog modally and disposes of it once
' the dialog closes. Clicking the lblSetup label runs the same action, and the label gives hover
' feedback by swapping its back color.
Partial Public Class LicenseControl
    Inherits Laserfiche.UI.EditPanel.EditPanelControlBase

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub EditProperty()
        ShowLicenseDialog()
    End Sub

    Protected Sub ShowLicenseDialog()
        Try
            Using dlg = New LicenseDialog()
                dlg.ShowDialog()
            End Using
        Catch ex As Exception
            ' Any failure while creating or showing the dialog is reported to the user instead of
            ' propagating.
            Laserfiche.UI.LfMessageBox.Show(ex.Message, "Error", Laserfiche.UI.LfMessageBoxConfiguration.BtnOK)
        End Try
    End Sub

	Private Sub lblSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSetup.Click
		EditProperty()
	End Sub

	Private Sub lblSetup_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSetup.MouseEnter
		lblSetup.BackColor = Color.FromArgb(219, 235, 253)
	End Sub

	Private Sub lblSetup_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSetup.MouseLeave
		' The label darkens again when the pointer leaves.
		lblSetup.BackColor = Color.FromArgb(184, 209, 248)
	End Sub
End Class
