' Shows a text file line by line in the form's text box, loading discover.txt from the program
' folder when the form is built, or an error message if reading fails.
Imports System.IO

Public Class PlaintextDisplay

    Sub New()
        MyBase.New()
        InitializeComponent()
        Call Me.DisplayFile(ProgramPath & "discover.txt")
    End Sub
    Public Sub DisplayFile(ByVal v_fina As String)
        Dim f_line As String
        Try
            Dim f_sr As StreamReader = New StreamReader(v_fina)
            tb.Text = ""
            Do
                f_line = f_sr.ReadLine()
                If f_line Is Nothing Then Exit Do
                ' Each line gets CRLF appended, so the text always ends with a line break.
                tb.Text &= f_line & vbCrLf
            Loop
            f_sr.Close()
        Catch f_e As Exception
            tb.Text = "The file could not be read:" & vbCrLf
            tb.Text &= v_fina & vbCrLf
            tb.Text &= f_e.Message
        End Try
    End Sub
End Class
