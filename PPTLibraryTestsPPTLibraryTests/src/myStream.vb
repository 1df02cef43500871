' Routes console-style lines into a form and wraps one PPApplication conversion with banner
' output. myStream sends each WriteLine string to Form1.SetText, so the BEGIN, END and error lines
' from PPApplicationTest can be shown in the form.
Imports System.IO
Imports Selvorix.PPLibrary

Public Class MyApi

End Class

Class myStream
    Inherits System.IO.StringWriter
    Dim control As Form1

    ''' <summary>
    ''' The form must not be Nothing, or every WriteLine throws.
    ''' </summary>
    Public Sub New(ByVal _control As Form1)
        control = _control
    End Sub

    ''' <summary>
    ''' Only this overload is redirected, and Write calls without a line end stay in the inherited
    ''' StringWriter buffer.
    ''' </summary>
    Public Overrides Sub WriteLine(ByVal str As String)
        control.SetText(str)
    End Sub

End Class


Class PPApplicationTest
    Public filename As String = ""
    Public foldername As String = ""
    Public HightQuality As Boolean = True

    Public Sub ConvertPPT2SWF()
        If System.IO.File.Exists(filename) Then
            System.Console.WriteLine("----------------[BEGIN]--------------------")
            ' An error is printed before END; a missing file prints neither.
            Try
                ' A new PPApplication is built on each call, so the current HightQuality value is
                ' copied in every time.
                Dim ppTestApp As New PPApplication()
                ppTestApp.HightQuality = HightQuality
                ppTestApp.ConvertPPT2SWF(filename, foldername)
            Catch ex As Exception
                System.Console.WriteLine(ex.Message)
            End Try
            System.Console.WriteLine("----------------[END]--------------------")
        End If
    End Sub
End Class
