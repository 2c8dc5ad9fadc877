Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    Private WithEvents textBox1 As System.Windows.Forms.TextBox
    Private WithEvents button1 As System.Windows.Forms.Button

    Private components As System.ComponentModel.Container

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        If Not components Is Nothing Then
            components.Dispose()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        textBox1 = New System.Windows.Forms.TextBox
        button1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'textBox1
        '
        textBox1.Location = New System.Drawing.Point(49, 40)
        textBox1.Name = "textBox1"
        textBox1.Size = New System.Drawing.Size(224, 20)
        textBox1.TabIndex = 1
        textBox1.Text = "Enter Text Here"
        '
        'button1
        '
        button1.Location = New System.Drawing.Point(111, 112)
        button1.Name = "button1"
        button1.Size = New System.Drawing.Size(100, 32)
        button1.TabIndex = 0
        button1.Text = "Then Click Here"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(323, 184)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {textBox1, button1})
        Me.Name = "Form1"
        Me.Text = "Not Quite As Simple Windows Forms Demo"
        Me.ResumeLayout(False)

    End Sub

End Class
