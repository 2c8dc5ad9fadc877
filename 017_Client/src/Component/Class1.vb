Imports System.IO

Namespace Component

    ''' <summary>
    ''' The procedures the client's private exception buttons call. MiddleFunction raises an
    ''' exception of its own for the caller to catch; BottomFunction goes down through
    ''' MiddleLevel to TopLevel, where the exception is raised, and MiddleLevel corrects it, while
    ''' BottomFunction stands ready for anything that still gets through.
    ''' </summary>
    Public Class Class1

        Public Sub MiddleFunction()
            ' Cause a private, single level exception for the calling procedure to catch
            Throw New FileNotFoundException("Class1.MiddleFunction could not find its file.", "Non-existent file")
        End Sub

        Public Sub BottomFunction()
            Try
                MiddleLevel()
            Catch MyException As Exception
                ' Unhandled exceptions from the levels above end here
                Throw New Exception("Class1.BottomFunction caught: " & MyException.Message, MyException)
            End Try
        End Sub

        Private Sub MiddleLevel()
            Try
                TopLevel()
            Catch MyException As FileNotFoundException
                ' Corrected here: the file is optional, so the work goes on without it
                MessageBox.Show("Class1.MiddleLevel corrected: " & MyException.Message & " The work goes on without the file.")
            End Try
        End Sub

        Private Sub TopLevel()
            File.Open("Non-existent file", FileMode.Open).Close()
        End Sub

    End Class

End Namespace
