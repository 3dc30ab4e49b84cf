<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LayerLayoutForm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CommandButton6 = New System.Windows.Forms.Button()
        Me.LayoutsInDWGList = New System.Windows.Forms.ListBox()
        Me.CommandButton5 = New System.Windows.Forms.Button()
        Me.LayoutsToChangelist = New System.Windows.Forms.ListBox()
        Me.CommandButton4 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CommandButton3 = New System.Windows.Forms.Button()
        Me.CommandButton1 = New System.Windows.Forms.Button()
        Me.CommandButton2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "layouts in drawing"
        '
        'CommandButton6
        '
        Me.CommandButton6.Location = New System.Drawing.Point(254, 225)
        Me.CommandButton6.Name = "CommandButton6"
        Me.CommandButton6.Size = New System.Drawing.Size(91, 36)
        Me.CommandButton6.TabIndex = 10
        Me.CommandButton6.Text = "ALL <<<"
        Me.CommandButton6.UseVisualStyleBackColor = True
        '
        'LayoutsInDWGList
        '
        Me.LayoutsInDWGList.FormattingEnabled = True
        Me.LayoutsInDWGList.Location = New System.Drawing.Point(15, 25)
        Me.LayoutsInDWGList.Name = "LayoutsInDWGList"
        Me.LayoutsInDWGList.Size = New System.Drawing.Size(233, 316)
        Me.LayoutsInDWGList.TabIndex = 3
        '
        'CommandButton5
        '
        Me.CommandButton5.Location = New System.Drawing.Point(254, 183)
        Me.CommandButton5.Name = "CommandButton5"
        Me.CommandButton5.Size = New System.Drawing.Size(91, 36)
        Me.CommandButton5.TabIndex = 9
        Me.CommandButton5.Text = "<<<"
        Me.CommandButton5.UseVisualStyleBackColor = True
        '
        'LayoutsToChangelist
        '
        Me.LayoutsToChangelist.FormattingEnabled = True
        Me.LayoutsToChangelist.Location = New System.Drawing.Point(351, 25)
        Me.LayoutsToChangelist.Name = "LayoutsToChangelist"
        Me.LayoutsToChangelist.Size = New System.Drawing.Size(233, 316)
        Me.LayoutsToChangelist.TabIndex = 4
        '
        'CommandButton4
        '
        Me.CommandButton4.Location = New System.Drawing.Point(254, 98)
        Me.CommandButton4.Name = "CommandButton4"
        Me.CommandButton4.Size = New System.Drawing.Size(91, 36)
        Me.CommandButton4.TabIndex = 8
        Me.CommandButton4.Text = "ALL >>>"
        Me.CommandButton4.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(348, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "layouts to Change"
        '
        'CommandButton3
        '
        Me.CommandButton3.Location = New System.Drawing.Point(254, 56)
        Me.CommandButton3.Name = "CommandButton3"
        Me.CommandButton3.Size = New System.Drawing.Size(91, 36)
        Me.CommandButton3.TabIndex = 7
        Me.CommandButton3.Text = ">>>"
        Me.CommandButton3.UseVisualStyleBackColor = True
        '
        'CommandButton1
        '
        Me.CommandButton1.Location = New System.Drawing.Point(157, 366)
        Me.CommandButton1.Name = "CommandButton1"
        Me.CommandButton1.Size = New System.Drawing.Size(91, 36)
        Me.CommandButton1.TabIndex = 11
        Me.CommandButton1.Text = "Cancel"
        Me.CommandButton1.UseVisualStyleBackColor = True
        '
        'CommandButton2
        '
        Me.CommandButton2.Location = New System.Drawing.Point(351, 366)
        Me.CommandButton2.Name = "CommandButton2"
        Me.CommandButton2.Size = New System.Drawing.Size(91, 36)
        Me.CommandButton2.TabIndex = 12
        Me.CommandButton2.Text = "OK"
        Me.CommandButton2.UseVisualStyleBackColor = True
        '
        'LayerLayoutForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(604, 416)
        Me.Controls.Add(Me.CommandButton2)
        Me.Controls.Add(Me.CommandButton1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CommandButton6)
        Me.Controls.Add(Me.LayoutsInDWGList)
        Me.Controls.Add(Me.CommandButton3)
        Me.Controls.Add(Me.CommandButton5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LayoutsToChangelist)
        Me.Controls.Add(Me.CommandButton4)
        Me.Name = "LayerLayoutForm"
        Me.Text = "Layouts for Layers"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CommandButton6 As System.Windows.Forms.Button
    Friend WithEvents LayoutsInDWGList As System.Windows.Forms.ListBox
    Friend WithEvents CommandButton5 As System.Windows.Forms.Button
    Friend WithEvents LayoutsToChangelist As System.Windows.Forms.ListBox
    Friend WithEvents CommandButton4 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CommandButton3 As System.Windows.Forms.Button
    Friend WithEvents CommandButton1 As System.Windows.Forms.Button
    Friend WithEvents CommandButton2 As System.Windows.Forms.Button
End Class
