Imports System.IO

''' <summary>
''' Buttons and their layout come from the designer half of this partial class, and each click
''' handler below shows a different path an exception can take.
''' </summary>
Public Class Form1
    Inherits Form
    '
    ' The main entry point for the application.
    '
    ' Windows Forms expects a single-threaded apartment on its UI thread, so the attribute sets it
    ' before Application.Run starts the message loop (a running thread's can't be set on Mono).
    <STAThread()> Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub 'Main

    Public Sub New()
        ' The Form base must be constructed before InitializeComponent creates the buttons and
        ' adds them to Controls.
        MyBase.New()
        InitializeComponent()
    End Sub 'New

    Private Sub btnUnhandled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnhandled.Click
        ' There is no Try block here, so the exception from opening the missing file leaves this
        ' handler unhandled.
        Dim MyFileStream As FileStream
        ' Cause a system exception
        MyFileStream = File.Open("Non-existent file", FileMode.Open)
    End Sub

    Private Sub btnHandled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHandled.Click
        Dim MyFileStream As FileStream
        Try
            ' Cause a handled exception
            MyFileStream = File.Open("Non-existent file", FileMode.Open)
        Catch MyException As Exception
            ' Only the message is shown, and the stream variable stays Nothing because File.Open
            ' never returns.
            MessageBox.Show(MyException.Message)
        End Try
    End Sub

    Private Sub btnPrivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrivate.Click
        Dim MyClass1 As New Component.Class1
        Try
            ' Cause a private, single level exception 
            ' (the exception is caught by this procedure)
            MyClass1.MiddleFunction()
        Catch MyException As Exception
            MessageBox.Show("Private exception handler: Message = " & MyException.Message & _
                " Source = " & MyException.Source & _
                "Stack Trace = " & MyException.StackTrace)
        End Try
    End Sub

    Private Sub btnPrivateMultilevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrivateMultilevel.Click
        ' A new instance is created on each click, so no state carries over between clicks.
        Dim MyClass1 As New Component.Class1
        Try
            ' Cause a private, multi-level exception 
            ' (the exception is corrected by one of the called procedures
            ' with other procedures set up to catch unhandled exceptions at
            ' various levels)
            MyClass1.BottomFunction()
        Catch MyException As Exception
            MessageBox.Show("Private exception handler: Message = " & MyException.Message & _
                " Source = " & MyException.Source & _
                "Stack Trace = " & MyException.StackTrace)
        End Try
    End Sub

End Class
