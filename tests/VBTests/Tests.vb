' Runs five checks, each through Test, which counts it and prints its result, so a thrown
' exception fails only that check and the rest still run. The checks drive the forms by
' reflection: Member reads their private WithEvents properties and Click calls their private
' handlers directly, with no real mouse input. Message boxes are answered by one shared timer that
' AnswerMessageBoxes starts on its first call, and every later call clears and reuses the same
' list. ProgramsStart lets each form's Main run and closes the window from a timer so that Main
' returns.
Imports System.Reflection
Imports Microsoft.Win32

' A small test runner for the VB parts: prints every result and "N passed, M failed", and ends
' with 1 when one failed.
Public Module Tests

    Private Passed As Integer
    Private Failed As Integer

    ''' <summary>
    ''' Windows Forms and its modal message boxes need a single-threaded apartment on the main
    ''' thread.
    ''' </summary>
    <STAThread()> Public Function Main() As Integer
        Test("006 the button shows the text entered", AddressOf ButtonShowsText)
        Test("017 private exceptions: single level caught by the caller, multi-level corrected below", AddressOf PrivateExceptions)
        Test("007 AxRegister records the ActiveX entries, AxUnregister removes them", AddressOf TimerControlRegistry)
        Test("004 the window hosts the clock control", AddressOf ClientHostsClock)
        Test("004, 006, 017 start from their Sub Main", AddressOf ProgramsStart)
        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        Return If(Failed = 0, 0, 1)
    End Function

    Private Sub ButtonShowsText()
        Dim form As New NotQuiteAsSimpleForm.Form1()
        form.Show()
        Member(Of TextBox)(form, "textBox1").Text = "Hallo"
        ' The list is cleared here, before the click, so messages(0) is the first box this click
        ' raises.
        Dim messages As ArrayList = AnswerMessageBoxes()
        Click(form, "button1_Click")
        Equal("You entered: Hallo", messages(0))
        form.Close()
    End Sub

    Private Sub PrivateExceptions()
        Dim form As New Client.Form1()
        form.Show()
        Dim messages As ArrayList = AnswerMessageBoxes()
        Click(form, "btnPrivate_Click")
        Contains("Private exception handler: Message = Class1.MiddleFunction could not find its file.", CStr(messages(0)))
        Click(form, "btnPrivateMultilevel_Click")
        ' The second click must add exactly one box, the correction from MiddleLevel; a second box
        ' would make the count 3.
        Equal(2, messages.Count)
        Contains("Class1.MiddleLevel corrected:", CStr(messages(1)))
        form.Close()
    End Sub

    Private Sub TimerControlRegistry()
        TimerControl.Control1.AxRegister("")
        ' The class id is read back through the ProgId key, so the check does not depend on how
        ' the id was chosen.
        Dim clsid As String = CStr(Registry.ClassesRoot.OpenSubKey("TimerControl.Control1\CLSID").GetValue(""))
        Using key As RegistryKey = Registry.ClassesRoot.OpenSubKey("CLSID\" & clsid)
            Equal("TimerControl.Control1", key.OpenSubKey("ProgId").GetValue(""))
            Equal(True, key.OpenSubKey("Control") IsNot Nothing)
            Equal("TimerControl.Control1", key.OpenSubKey("InprocServer32").GetValue("Class"))
        End Using
        TimerControl.Control1.AxUnregister("")
        ' After unregistering, both the class key and the ProgId key must be gone.
        Equal(True, Registry.ClassesRoot.OpenSubKey("CLSID\" & clsid) Is Nothing)
        Equal(True, Registry.ClassesRoot.OpenSubKey("TimerControl.Control1") Is Nothing)
    End Sub

    Private Sub ClientHostsClock()
        Dim form As New DotNetClient.Form1()
        form.Show()
        Equal(True, form.Controls.Contains(Member(Of TimerControl.Control1)(form, "control11")))
        form.Close()
    End Sub

    Private Sub ProgramsStart()
        For Each program As Type In New Type() {GetType(DotNetClient.Form1), GetType(NotQuiteAsSimpleForm.Form1), GetType(Client.Form1)}
            Dim opened As Form = Nothing
            Dim timer As New Timer()
            timer.Interval = 300
            ' Every 300 ms the handler looks for an open window of the program's type and closes
            ' it; closing it ends the program's Main.
            AddHandler timer.Tick, Sub()
                                       For Each form As Form In Application.OpenForms
                                           If form.GetType() Is program Then opened = form
                                       Next
                                       If opened IsNot Nothing Then opened.Close()
                                   End Sub
            timer.Start()
            ' Invoke blocks until Main returns, so opened is already set, or still Nothing, when
            ' it is checked below.
            program.GetMethod("Main").Invoke(Nothing, Nothing)
            ' Disposing stops the timer before the next program starts.
            timer.Dispose()
            Equal(True, opened IsNot Nothing)
        Next
    End Sub

    Private Sub Test(ByVal name As String, ByVal body As Action)
        Try
            body()
            Passed += 1
            Console.WriteLine("ok   " & name)
        Catch e As Exception
            Failed += 1
            Console.WriteLine("FAIL " & name & ": " & e.ToString())
        End Try
    End Sub

    Private Sub Equal(ByVal expected As Object, ByVal actual As Object)
        If Not Object.Equals(expected, actual) Then Throw New Exception("expected <" & CStr(expected) & "> but was <" & CStr(actual) & ">")
    End Sub

    Private Sub Contains(ByVal expected As String, ByVal actual As String)
        If actual Is Nothing OrElse Not actual.Contains(expected) Then Throw New Exception("expected <" & expected & "> in <" & actual & ">")
    End Sub

    ' The forms' private controls (WithEvents members are properties) and handlers.
    Private Function Member(Of T)(ByVal o As Object, ByVal name As String) As T
        ' If no such property exists, GetProperty returns Nothing and the call throws, which Test
        ' records as a failure.
        Return CType(o.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o, Nothing), T)
    End Function

    Private Sub Click(ByVal o As Object, ByVal handler As String)
        ' The form itself is passed as sender with EventArgs.Empty, so the handler must take
        ' (Object, EventArgs).
        o.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, New Object() {o, EventArgs.Empty})
    End Sub

    Private texts As ArrayList

    ' Closes every message box shown from now on and collects its text, from this call on.
    Private Function AnswerMessageBoxes() As ArrayList
        If texts IsNot Nothing Then
            texts.Clear()
            Return texts
        End If
        texts = New ArrayList()
        ' This relies on MessageBox having a private nested MessageBoxForm type with a msgbox_text
        ' field; otherwise boxType is Nothing and no box is ever matched.
        Dim boxType As Type = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic)
        Dim timer As New Timer()
        timer.Interval = 100
        AddHandler timer.Tick, Sub()
                                   ' The loop walks a copy because closing a form changes
                                   ' Application.OpenForms while it is being enumerated.
                                   For Each form As Form In New ArrayList(Application.OpenForms)
                                       If form.GetType() Is boxType Then
                                           texts.Add(boxType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form))
                                           form.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Return texts
    End Function

End Module
