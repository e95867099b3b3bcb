' Keeps a delete-options form and a serialized string Value in step in both directions. When the
' value or context changes, UpdatePropertyPane deserializes Value into DeleteOptions and pushes
' each field onto the controls. When the user edits a control, its handler calls Save, which reads
' the whole form back into a new DeleteOptions and serializes it into Value. The Updating flag is
' raised while the pane is filled, so the control events that filling fires do not save a
' half-loaded form.
Imports Laserfiche.UI

Public Class OptionsControl
    Private Updating As Boolean = False

    Public Overrides Sub Load()
        MyBase.Load()
    End Sub

    Protected Overrides Sub OnValueChanged(e As Laserfiche.ComponentModel.PropertyValueChangedEventArgs)
        MyBase.OnValueChanged(e)
        UpdatePropertyPane()
    End Sub

    Protected Overrides Sub OnContextChanged()
        MyBase.OnContextChanged()
        UpdatePropertyPane()
    End Sub

    ''' <summary>
    ''' Every field is read back on each call, whichever control changed, so Value always describes
    ''' the entire form.
    ''' </summary>
    Public Overrides Sub Save()
        Dim strSerializedOptions As String
        Dim options As New DeleteOptions()
        With options
            .AllPages = Me.uiAllPagesRadioButton.Checked
            .SelectedPages = Me.uiSelectedPagesRadioButton.Checked
            .FirstPage = Me.uiFirstPageCheckBox.Checked
            .LastPage = Me.uiLastPageCheckBox.Checked
            .PageRange = Me.uiPageRangeCheckBox.Checked
            .RangeValue = Me.uiPageRangeTextBox.Text
            .DeleteEmptyPages = Me.uiEmptyPagesCheckBox.Checked
            ' Convert.ToInt32 on the control's Decimal rounds halves to even, so 2.5 would be
            ' stored as 2.
            .DeleteThreshold = Convert.ToInt32(Me.uiBytesNumeric.Value)
            .PagesWithoutText = Me.uiNoTextRadioButton.Checked
            .PagesLessThan = Me.uiBytesRadioButton.Checked
            .PurgeEntries = Me.uiPurgePagesCheckBox.Checked
        End With
        strSerializedOptions = ObjectSerializer.Serialize(options)

        Me.Value = strSerializedOptions
    End Sub

    Protected Sub UpdatePropertyPane()
        Try
            ' If deserializing fails, the exception reaches the message box before any control is
            ' touched, so the form keeps its previous state.
            Dim options As DeleteOptions = ObjectSerializer.Deserialize(Of DeleteOptions)(CStr(Me.Value))
            Me.Updating = True

            'Delete Panel
            Me.uiAllPagesRadioButton.Checked = options.AllPages
            Me.uiSelectedPagesRadioButton.Checked = options.SelectedPages
            ' With All pages chosen, the other options are reset to defaults before display, for
            ' example threshold 0 and the no-text radio selected. The next Save then writes those
            ' defaults over the stored values.
            If (Me.uiAllPagesRadioButton.Checked = True) Then
                With options
                    .FirstPage = False
                    .LastPage = False
                    .PageRange = False
                    .RangeValue = ""
                    .DeleteEmptyPages = False
                    .PagesWithoutText = True
                    .PagesLessThan = False
                    .DeleteThreshold = 0
                End With
            End If
            ' Disabling the panel leaves its controls' values in place; they are still saved.
            Me.uiSelectedPagesPanel.Enabled = Me.uiSelectedPagesRadioButton.Checked

            'Selected Pages Panel
            Me.uiFirstPageCheckBox.Checked = options.FirstPage
            Me.uiLastPageCheckBox.Checked = options.LastPage
            Me.uiPageRangeCheckBox.Checked = options.PageRange
            Me.uiPageRangeTextBox.Enabled = Me.uiPageRangeCheckBox.Checked
            Me.uiPageRangeTextBox.Text = options.RangeValue.ToString()

            'Empty Pages Panel
            Me.uiEmptyPagesCheckBox.Checked = options.DeleteEmptyPages
            Me.uiNoTextRadioButton.Checked = options.PagesWithoutText
            Me.uiBytesRadioButton.Checked = options.PagesLessThan
            ' A stored threshold outside the 0 to 99999 range throws here and ends up in the
            ' message box below; Finally still clears the updating flag, so later edits save.
            Me.uiBytesNumeric.Value = options.DeleteThreshold
            Me.uiBytesNumeric.Enabled = Me.uiBytesRadioButton.Checked
            Me.uiEmptyPagesPanel.Enabled = Me.uiEmptyPagesCheckBox.Checked

            'Purge
            Me.uiPurgePagesCheckBox.Checked = options.PurgeEntries

        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.Error)
        Finally
            Me.Updating = False
        End Try
    End Sub


    '' ***  Event handlers ***
    Private Sub RadioButtons_CheckedChanged(sender As Object, e As EventArgs) Handles uiAllPagesRadioButton.CheckedChanged, uiSelectedPagesRadioButton.CheckedChanged, uiNoTextRadioButton.CheckedChanged, uiBytesRadioButton.CheckedChanged
        ' Switching radio buttons fires CheckedChanged on both the cleared and the newly checked
        ' button. Saving only for the checked one avoids a second Save.
        If (Not Me.Updating AndAlso sender.Checked = True) Then
            Save()
        End If
    End Sub

    Private Sub CheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles uiFirstPageCheckBox.CheckedChanged, uiLastPageCheckBox.CheckedChanged, uiPageRangeCheckBox.CheckedChanged, uiEmptyPagesCheckBox.CheckedChanged, uiPurgePagesCheckBox.CheckedChanged
        ' Check boxes save on both checking and unchecking, because either state is a distinct
        ' option.
        If (Not Me.Updating) Then
            Save()
        End If
    End Sub

    Private Sub uiPageRangeTextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles uiPageRangeTextBox.KeyPress
        ' Allows only digits, hyphen, comma and backspace as typed keys.
        If (Not "0123456789-,".Contains(e.KeyChar) AndAlso Not e.KeyChar = ControlChars.Back) Then
            ' Marking the key as handled discards that typed character.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' These inputs save only once validation passes as focus leaves, not on each keystroke. Until
    ''' then, Value lags behind what is typed.
    ''' </summary>
    Private Sub TextBox_Validated(sender As Object, e As EventArgs) Handles uiPageRangeTextBox.Validated, uiBytesNumeric.Validated
        If Not Me.Updating Then
            Save()
        End If
    End Sub

End Class
