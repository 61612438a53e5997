Namespace EPANET_Interpreter

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class _ProgressDialog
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
        Me.pb_TotalProgress = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lb_CurrentElement = New System.Windows.Forms.Label()
        Me.pb_CurrentElement = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'pb_TotalProgress
        '
        Me.pb_TotalProgress.Location = New System.Drawing.Point(12, 71)
        Me.pb_TotalProgress.Name = "pb_TotalProgress"
        Me.pb_TotalProgress.Size = New System.Drawing.Size(268, 23)
        Me.pb_TotalProgress.TabIndex = 0
        Me.pb_TotalProgress.UseWaitCursor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Gesamtfortschritt"
        Me.Label1.UseWaitCursor = True
        '
        'lb_CurrentElement
        '
        Me.lb_CurrentElement.AutoSize = True
        Me.lb_CurrentElement.Location = New System.Drawing.Point(12, 9)
        Me.lb_CurrentElement.Name = "lb_CurrentElement"
        Me.lb_CurrentElement.Size = New System.Drawing.Size(94, 13)
        Me.lb_CurrentElement.TabIndex = 3
        Me.lb_CurrentElement.Text = "Aktuelles Element:"
        Me.lb_CurrentElement.UseWaitCursor = True
        '
        'pb_CurrentElement
        '
        Me.pb_CurrentElement.Location = New System.Drawing.Point(12, 25)
        Me.pb_CurrentElement.Name = "pb_CurrentElement"
        Me.pb_CurrentElement.Size = New System.Drawing.Size(268, 23)
        Me.pb_CurrentElement.TabIndex = 2
        Me.pb_CurrentElement.UseWaitCursor = True
        '
        '_ProgressDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 108)
        Me.Controls.Add(Me.lb_CurrentElement)
        Me.Controls.Add(Me.pb_CurrentElement)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pb_TotalProgress)
        Me.Name = "_ProgressDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Datenbank-Upload"
        Me.TopMost = True
        Me.UseWaitCursor = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pb_TotalProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lb_CurrentElement As System.Windows.Forms.Label
    Friend WithEvents pb_CurrentElement As System.Windows.Forms.ProgressBar
End Class

End Namespace
