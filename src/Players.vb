' Reads the owner's name from players.ini in the program folder into [Global].OwnerName. If the
' file is absent, it can ask for the name and create the file.
Option Explicit On 

Imports System.IO

Module Players

    Public Function GetOwner(ByVal v_ask As Boolean) As String
        If File.Exists(ProgramPath & "players.ini") Then
            Dim f_sr As StreamReader = File.OpenText(ProgramPath & "players.ini")
            [Global].OwnerName = f_sr.ReadLine
            ' VB treats an empty string as equal to Nothing, so a blank or missing first line
            ' falls back to the second line.
            If [Global].OwnerName = "" Or [Global].OwnerName = Nothing Then
                [Global].OwnerName = f_sr.ReadLine
            End If
            f_sr.Close()
            ' The name becomes "(undefined)" if the second line is also empty or missing.
            If [Global].OwnerName = Nothing Then
                [Global].OwnerName = "(undefined)"
            End If
            Return [Global].OwnerName
        Else
            If v_ask Then
                ' The prompt defaults to the current global name; if the user cancels, an empty
                ' string is stored and written.
                [Global].OwnerName = InputBox("How would you like your own name to appear in game files?", "Owner name", [Global].OwnerName)
                ' create file
                Dim f_sw As StreamWriter = File.CreateText(ProgramPath & "players.ini")
                f_sw.WriteLine([Global].OwnerName)
                f_sw.Close()
                Return [Global].OwnerName
            Else
                Return "(undefined)"
            End If
        End If
    End Function

End Module
