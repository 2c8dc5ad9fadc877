Public Class Form1

    ' The attribute sets the apartment before Run creates any controls, since Windows Forms expects
    ' a single-threaded apartment on the UI thread (a running thread's can't be set on Mono).
    <STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub textBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textBox1.TextChanged

    End Sub

    Private Sub button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button1.Click
        ' Reads the text at click time, so an untouched box echoes its starting prompt "Enter Text
        ' Here".
        MessageBox.Show("You entered: " & textBox1.Text)
    End Sub

End Class
