Option Strict On

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ' The attribute gives the thread a single-threaded apartment before any form is created, since
    ' Windows Forms controls need one (a running thread's apartment can't be set on Mono).
    <STAThread()> Shared Sub Main()
        ' Blocks in the message loop until this window closes.
        Application.Run(New Form1)
    End Sub

End Class
