' Loads a text file as an array of lines. Any read error returns False and leaves pStrFile
' unassigned.
Option Explicit On

Module modFile


    Public Function ReadFile(ByVal type As Integer, ByVal strFilePath As String, ByRef pStrFile() As String) As Boolean
        On Error GoTo Err

        pStrFile = System.IO.File.ReadAllLines(strFilePath)
        Return (True)
Err:
        Return (False)

    End Function

End Module
