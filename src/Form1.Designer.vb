<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.EnclosureButton = New System.Windows.Forms.Button()
        Me.ResponseList = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'EnclosureButton
        '
        Me.EnclosureButton.Location = New System.Drawing.Point(12, 12)
        Me.EnclosureButton.Name = "EnclosureButton"
        Me.EnclosureButton.Size = New System.Drawing.Size(100, 23)
        Me.EnclosureButton.TabIndex = 0
        Me.EnclosureButton.Text = "Enclosure"
        Me.EnclosureButton.UseVisualStyleBackColor = True
        '
        'ResponseList
        '
        Me.ResponseList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResponseList.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.ResponseList.Location = New System.Drawing.Point(12, 41)
        Me.ResponseList.Name = "ResponseList"
        Me.ResponseList.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.ResponseList.Size = New System.Drawing.Size(276, 347)
        Me.ResponseList.TabIndex = 1
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 400)
        Me.Controls.Add(Me.ResponseList)
        Me.Controls.Add(Me.EnclosureButton)
        Me.Name = "Form1"
        Me.Text = "TransmissionLine"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents EnclosureButton As System.Windows.Forms.Button
    Friend WithEvents ResponseList As System.Windows.Forms.ListBox
End Class
