Imports System.Text.RegularExpressions
Public Class gdbFile
    Public TrackName, EventName, GrandPrixName, VenueName As String
    Private gdbFileContents As String
    ''' <summary>
    ''' Reads the whole file and keeps the last value seen for each of four keys, matched
    ''' case-insensitively after trimming; lines without '=' and other keys are ignored, and keys
    ''' never seen leave their field Nothing.
    ''' </summary>
    Public Sub New(ByVal gdbPath As String)
        gdbFileContents = My.Computer.FileSystem.ReadAllText(gdbPath)
        Dim pair, var, value As String
        ' Lines are split on CRLF pairs only.
        For Each pair In Regex.Split(gdbFileContents, vbCrLf)
            If pair.Contains("=") Then
                var = pair.Split("=")(0).Trim
                value = pair.Split("=")(1).Trim
                Select Case var.ToLower
                    Case "trackname"
                        TrackName = value
                    Case "eventname"
                        EventName = value
                    Case "grandprixname"
                        GrandPrixName = value
                    Case "venuename"
                        VenueName = value
                End Select
            End If
        Next
    End Sub
End Class
