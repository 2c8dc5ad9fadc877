Partial Class Form1
    Inherits Form

    Private WithEvents btnHandled As Button
    Private WithEvents btnUnhandled As Button
    Private WithEvents btnPrivate As Button
    Private WithEvents btnPrivateMultilevel As Button

    Private components As System.ComponentModel.Container

    ' This method is called by the Windows Form Designer to dispose
    ' the form components.
    '
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        If Not (components Is Nothing) Then components.Dispose()
    End Sub 'Dispose

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnHandled = New System.Windows.Forms.Button()
        Me.btnUnhandled = New System.Windows.Forms.Button()
        Me.btnPrivate = New System.Windows.Forms.Button()
        Me.btnPrivateMultilevel = New System.Windows.Forms.Button()
        '
        'btnHandled
        '
        Me.btnHandled.Location = New System.Drawing.Point(24, 104)
        Me.btnHandled.Size = New System.Drawing.Size(104, 56)
        Me.btnHandled.TabIndex = 2
        Me.btnHandled.Text = "Cause Handled System Exception"
        '
        'btnUnhandled
        '
        Me.btnUnhandled.Location = New System.Drawing.Point(24, 16)
        Me.btnUnhandled.Size = New System.Drawing.Size(104, 56)
        Me.btnUnhandled.TabIndex = 0
        Me.btnUnhandled.Text = "Cause Unhandled System Exception"
        '
        'btnPrivate
        '
        Me.btnPrivate.Location = New System.Drawing.Point(192, 16)
        Me.btnPrivate.Size = New System.Drawing.Size(104, 56)
        Me.btnPrivate.TabIndex = 1
        Me.btnPrivate.Text = "Cause Private Single-Level Exception"
        '
        'btnPrivateMultilevel
        '
        Me.btnPrivateMultilevel.Location = New System.Drawing.Point(192, 104)
        Me.btnPrivateMultilevel.Size = New System.Drawing.Size(104, 56)
        Me.btnPrivateMultilevel.TabIndex = 3
        Me.btnPrivateMultilevel.Text = "Cause Private Multi-Level Exception"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(331, 200)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnPrivateMultilevel, Me.btnHandled, Me.btnPrivate, Me.btnUnhandled})
        Me.Text = "Structured Exception Handling Demo"

    End Sub 'InitializeComponent

End Class
