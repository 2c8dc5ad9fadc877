Public Class Control1

    ''' <summary>
    ''' Backing value for ShowSeconds, read on every paint; it starts as False, so the short time
    ''' format is shown until a host sets it.
    ''' </summary>
    Private MyShowSeconds As Boolean

    Public Sub New()
        InitializeComponent()
        ' Ticks every 1000 ms; the designer sets SynchronizingObject to this control, so Elapsed
        ' is raised on the control's thread.
        timer1.Interval = 1000
        timer1.Start()
    End Sub

    Public Property ShowSeconds() As Boolean
        Get
            ShowSeconds = MyShowSeconds
        End Get
        Set(ByVal Value As Boolean)
            ' Setting this does not repaint, so the new format appears on the next timer tick, up
            ' to a second later.
            MyShowSeconds = Value
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        ' Paint the background using the ClientRectangle.
        Beep()
        e.Graphics.FillRectangle(New SolidBrush(Me.BackColor), Me.ClientRectangle)

        Dim mytext As String
        ' The long time string includes seconds, while the short one omits them.
        If (MyShowSeconds = True) Then
            mytext = Now().ToLongTimeString
        Else
            mytext = Now().ToShortTimeString
        End If

        ' This rectangle covers the whole client area, so the centred format below places the text
        ' in its middle both ways.
        Dim r As New RectangleF( _
            Me.ClientRectangle.Left, _
            Me.ClientRectangle.Top, _
            Me.ClientRectangle.Width, _
            Me.ClientRectangle.Height)

        Dim sf As New StringFormat()
        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Center

        e.Graphics.DrawString(mytext, _
            Me.Font, _
            New SolidBrush(Color.DarkBlue), _
            r, sf)

    End Sub


    Private Sub timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer1.Elapsed
        ' Invalidate queues a repaint, so OnPaint and its beep run about once a second.
        MyBase.Invalidate()
    End Sub

    'Functions to set up ActiveX control registration for the container
    <System.Runtime.InteropServices.ComRegisterFunction()> _
    Public Shared Sub AxRegister(ByVal regKey As String)
        Dim x As New Control1()
        ' The instance is created only for its type, which is what gets registered for ActiveX
        ' use.
        Control.ActiveXRegister(x.GetType())
        x.Dispose()
    End Sub

    <System.Runtime.InteropServices.ComUnregisterFunction()> _
    Public Shared Sub AxUnregister(ByVal regkey As String)
        Dim x As New Control1()
        Control.ActiveXUnregister(x.GetType())
        x.Dispose()
    End Sub

End Class
