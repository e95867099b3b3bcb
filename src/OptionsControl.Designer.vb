<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsControl
    Inherits Laserfiche.UI.EditPanel.EditPanelControlBase

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.uiDeletePanel = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.uiSelectedPagesRadioButton = New System.Windows.Forms.RadioButton()
        Me.uiAllPagesRadioButton = New System.Windows.Forms.RadioButton()
        Me.uiSelectedPagesPanel = New System.Windows.Forms.Panel()
        Me.uiPageRangeTextBox = New System.Windows.Forms.TextBox()
        Me.uiEmptyPagesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uiPageRangeCheckBox = New System.Windows.Forms.CheckBox()
        Me.uiLastPageCheckBox = New System.Windows.Forms.CheckBox()
        Me.uiFirstPageCheckBox = New System.Windows.Forms.CheckBox()
        Me.uiEmptyPagesPanel = New System.Windows.Forms.Panel()
        Me.uiBytesNumeric = New System.Windows.Forms.NumericUpDown()
        Me.uiNoTextRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.uiBytesRadioButton = New System.Windows.Forms.RadioButton()
        Me.uiPurgePanel = New System.Windows.Forms.Panel()
        Me.uiPurgePagesCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.uiDeletePanel.SuspendLayout()
        Me.uiSelectedPagesPanel.SuspendLayout()
        Me.uiEmptyPagesPanel.SuspendLayout()
        CType(Me.uiBytesNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPurgePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uiDeletePanel
        '
        Me.uiDeletePanel.Controls.Add(Me.Label2)
        Me.uiDeletePanel.Controls.Add(Me.uiSelectedPagesRadioButton)
        Me.uiDeletePanel.Controls.Add(Me.uiAllPagesRadioButton)
        Me.uiDeletePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.uiDeletePanel.Location = New System.Drawing.Point(0, 0)
        Me.uiDeletePanel.Name = "uiDeletePanel"
        Me.uiDeletePanel.Size = New System.Drawing.Size(241, 59)
        Me.uiDeletePanel.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Delete"
        '
        'uiSelectedPagesRadioButton
        '
        Me.uiSelectedPagesRadioButton.AutoSize = True
        Me.uiSelectedPagesRadioButton.Location = New System.Drawing.Point(8, 39)
        Me.uiSelectedPagesRadioButton.Name = "uiSelectedPagesRadioButton"
        Me.uiSelectedPagesRadioButton.Size = New System.Drawing.Size(99, 17)
        Me.uiSelectedPagesRadioButton.TabIndex = 1
        Me.uiSelectedPagesRadioButton.TabStop = True
        Me.uiSelectedPagesRadioButton.Text = "Selected pages"
        Me.uiSelectedPagesRadioButton.UseVisualStyleBackColor = True
        '
        'uiAllPagesRadioButton
        '
        Me.uiAllPagesRadioButton.AutoSize = True
        Me.uiAllPagesRadioButton.Location = New System.Drawing.Point(8, 16)
        Me.uiAllPagesRadioButton.Name = "uiAllPagesRadioButton"
        Me.uiAllPagesRadioButton.Size = New System.Drawing.Size(68, 17)
        Me.uiAllPagesRadioButton.TabIndex = 0
        Me.uiAllPagesRadioButton.TabStop = True
        Me.uiAllPagesRadioButton.Text = "All pages"
        Me.uiAllPagesRadioButton.UseVisualStyleBackColor = True
        '
        'uiSelectedPagesPanel
        '
        Me.uiSelectedPagesPanel.Controls.Add(Me.uiPageRangeTextBox)
        Me.uiSelectedPagesPanel.Controls.Add(Me.uiEmptyPagesCheckBox)
        Me.uiSelectedPagesPanel.Controls.Add(Me.uiPageRangeCheckBox)
        Me.uiSelectedPagesPanel.Controls.Add(Me.uiLastPageCheckBox)
        Me.uiSelectedPagesPanel.Controls.Add(Me.uiFirstPageCheckBox)
        Me.uiSelectedPagesPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.uiSelectedPagesPanel.Location = New System.Drawing.Point(0, 59)
        Me.uiSelectedPagesPanel.Name = "uiSelectedPagesPanel"
        Me.uiSelectedPagesPanel.Size = New System.Drawing.Size(241, 95)
        Me.uiSelectedPagesPanel.TabIndex = 1
        '
        'uiPageRangeTextBox
        '
        Me.uiPageRangeTextBox.Location = New System.Drawing.Point(98, 50)
        Me.uiPageRangeTextBox.Name = "uiPageRangeTextBox"
        Me.uiPageRangeTextBox.Size = New System.Drawing.Size(106, 20)
        Me.uiPageRangeTextBox.TabIndex = 11
        '
        'uiEmptyPagesCheckBox
        '
        Me.uiEmptyPagesCheckBox.AutoSize = True
        Me.uiEmptyPagesCheckBox.Location = New System.Drawing.Point(16, 75)
        Me.uiEmptyPagesCheckBox.Name = "uiEmptyPagesCheckBox"
        Me.uiEmptyPagesCheckBox.Size = New System.Drawing.Size(90, 17)
        Me.uiEmptyPagesCheckBox.TabIndex = 13
        Me.uiEmptyPagesCheckBox.Text = "Empty pages:"
        Me.uiEmptyPagesCheckBox.UseVisualStyleBackColor = True
        '
        'uiPageRangeCheckBox
        '
        Me.uiPageRangeCheckBox.AutoSize = True
        Me.uiPageRangeCheckBox.Location = New System.Drawing.Point(16, 52)
        Me.uiPageRangeCheckBox.Name = "uiPageRangeCheckBox"
        Me.uiPageRangeCheckBox.Size = New System.Drawing.Size(84, 17)
        Me.uiPageRangeCheckBox.TabIndex = 9
        Me.uiPageRangeCheckBox.Text = "Page range:"
        Me.uiPageRangeCheckBox.UseVisualStyleBackColor = True
        '
        'uiLastPageCheckBox
        '
        Me.uiLastPageCheckBox.AutoSize = True
        Me.uiLastPageCheckBox.Location = New System.Drawing.Point(16, 29)
        Me.uiLastPageCheckBox.Name = "uiLastPageCheckBox"
        Me.uiLastPageCheckBox.Size = New System.Drawing.Size(73, 17)
        Me.uiLastPageCheckBox.TabIndex = 7
        Me.uiLastPageCheckBox.Text = "Last page"
        Me.uiLastPageCheckBox.UseVisualStyleBackColor = True
        '
        'uiFirstPageCheckBox
        '
        Me.uiFirstPageCheckBox.AutoSize = True
        Me.uiFirstPageCheckBox.Location = New System.Drawing.Point(16, 6)
        Me.uiFirstPageCheckBox.Name = "uiFirstPageCheckBox"
        Me.uiFirstPageCheckBox.Size = New System.Drawing.Size(72, 17)
        Me.uiFirstPageCheckBox.TabIndex = 5
        Me.uiFirstPageCheckBox.Text = "First page"
        Me.uiFirstPageCheckBox.UseVisualStyleBackColor = True
        '
        'uiEmptyPagesPanel
        '
        Me.uiEmptyPagesPanel.Controls.Add(Me.uiBytesNumeric)
        Me.uiEmptyPagesPanel.Controls.Add(Me.uiNoTextRadioButton)
        Me.uiEmptyPagesPanel.Controls.Add(Me.Label1)
        Me.uiEmptyPagesPanel.Controls.Add(Me.uiBytesRadioButton)
        Me.uiEmptyPagesPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.uiEmptyPagesPanel.Location = New System.Drawing.Point(0, 154)
        Me.uiEmptyPagesPanel.Name = "uiEmptyPagesPanel"
        Me.uiEmptyPagesPanel.Size = New System.Drawing.Size(241, 54)
        Me.uiEmptyPagesPanel.TabIndex = 9
        '
        'uiBytesNumeric
        '
        Me.uiBytesNumeric.Location = New System.Drawing.Point(122, 29)
        Me.uiBytesNumeric.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.uiBytesNumeric.Name = "uiBytesNumeric"
        Me.uiBytesNumeric.Size = New System.Drawing.Size(77, 20)
        Me.uiBytesNumeric.TabIndex = 19
        Me.uiBytesNumeric.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'uiNoTextRadioButton
        '
        Me.uiNoTextRadioButton.AutoSize = True
        Me.uiNoTextRadioButton.Location = New System.Drawing.Point(24, 6)
        Me.uiNoTextRadioButton.Name = "uiNoTextRadioButton"
        Me.uiNoTextRadioButton.Size = New System.Drawing.Size(112, 17)
        Me.uiNoTextRadioButton.TabIndex = 15
        Me.uiNoTextRadioButton.TabStop = True
        Me.uiNoTextRadioButton.Text = "Pages without text"
        Me.uiNoTextRadioButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(202, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "bytes"
        '
        'uiBytesRadioButton
        '
        Me.uiBytesRadioButton.AutoSize = True
        Me.uiBytesRadioButton.Location = New System.Drawing.Point(24, 29)
        Me.uiBytesRadioButton.Name = "uiBytesRadioButton"
        Me.uiBytesRadioButton.Size = New System.Drawing.Size(100, 17)
        Me.uiBytesRadioButton.TabIndex = 17
        Me.uiBytesRadioButton.TabStop = True
        Me.uiBytesRadioButton.Text = "Pages less than"
        Me.uiBytesRadioButton.UseVisualStyleBackColor = True
        '
        'uiPurgePanel
        '
        Me.uiPurgePanel.Controls.Add(Me.uiPurgePagesCheckBox)
        Me.uiPurgePanel.Controls.Add(Me.Label3)
        Me.uiPurgePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.uiPurgePanel.Location = New System.Drawing.Point(0, 208)
        Me.uiPurgePanel.Name = "uiPurgePanel"
        Me.uiPurgePanel.Size = New System.Drawing.Size(241, 33)
        Me.uiPurgePanel.TabIndex = 10
        '
        'uiPurgePagesCheckBox
        '
        Me.uiPurgePagesCheckBox.AutoSize = True
        Me.uiPurgePagesCheckBox.Location = New System.Drawing.Point(8, 16)
        Me.uiPurgePagesCheckBox.Name = "uiPurgePagesCheckBox"
        Me.uiPurgePagesCheckBox.Size = New System.Drawing.Size(201, 17)
        Me.uiPurgePagesCheckBox.TabIndex = 21
        Me.uiPurgePagesCheckBox.Text = "Purge deleted pages from recycle bin"
        Me.uiPurgePagesCheckBox.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Recycle Bin"
        '
        'OptionsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.uiPurgePanel)
        Me.Controls.Add(Me.uiEmptyPagesPanel)
        Me.Controls.Add(Me.uiSelectedPagesPanel)
        Me.Controls.Add(Me.uiDeletePanel)
        Me.MinimumSize = New System.Drawing.Size(241, 40)
        Me.Name = "OptionsControl"
        Me.Size = New System.Drawing.Size(241, 242)
        Me.uiDeletePanel.ResumeLayout(False)
        Me.uiDeletePanel.PerformLayout()
        Me.uiSelectedPagesPanel.ResumeLayout(False)
        Me.uiSelectedPagesPanel.PerformLayout()
        Me.uiEmptyPagesPanel.ResumeLayout(False)
        Me.uiEmptyPagesPanel.PerformLayout()
        CType(Me.uiBytesNumeric, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPurgePanel.ResumeLayout(False)
        Me.uiPurgePanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents uiDeletePanel As System.Windows.Forms.Panel
    Friend WithEvents uiSelectedPagesRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents uiAllPagesRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents uiSelectedPagesPanel As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents uiBytesNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents uiBytesRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents uiNoTextRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents uiEmptyPagesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents uiPageRangeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents uiLastPageCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents uiFirstPageCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents uiPageRangeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents uiEmptyPagesPanel As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents uiPurgePanel As System.Windows.Forms.Panel
    Friend WithEvents uiPurgePagesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
