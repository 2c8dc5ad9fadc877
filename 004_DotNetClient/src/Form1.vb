Option Strict On

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Shared Sub Main()
        ' Must precede creating any form, since Windows Forms controls need a single-threaded
        ' apartment.
        System.Threading.Thread.CurrentThread.ApartmentState = System.Threading.ApartmentState.STA
        ' Blocks in the message loop until this window closes.
        Application.Run(New Form1)
    End Sub

End Class
