Partial Public Class Control1
    Inherits System.Windows.Forms.UserControl

    Private WithEvents timer1 As System.Timers.Timer
    Private components As System.ComponentModel.Container

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        ' The timer is not in components; it is stopped and released with the control.
        If disposing AndAlso Not timer1 Is Nothing Then
            timer1.Dispose()
        End If
        If Not components Is Nothing Then
            components.Dispose()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.timer1 = New System.Timers.Timer
        CType(Me.timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'timer1
        '
        Me.timer1.Enabled = True
        Me.timer1.SynchronizingObject = Me
        CType(Me.timer1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
