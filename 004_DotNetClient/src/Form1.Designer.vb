Imports TimerControl

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        If components IsNot Nothing Then
            components.Dispose()
        End If
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents control11 As TimerControl.Control1

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.control11 = New TimerControl.Control1()
        '
        'control11
        '
        Me.control11.BackColor = System.Drawing.Color.Yellow
        Me.control11.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.control11.Location = New System.Drawing.Point(64, 32)
        Me.control11.ShowSeconds = True
        Me.control11.Size = New System.Drawing.Size(200, 150)
        Me.control11.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(323, 224)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.control11})
        Me.Text = "Windows Forms Client Hosting .NET Control"

    End Sub

End Class
