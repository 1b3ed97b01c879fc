' Stand-in for the optional GetModTest.exe download tester: it fetches the address, following a
' redirect, saves what came back as FILE in the current folder and prints the status and size.
' Usage: GetModTest.exe URL:<address> FILE:"<name>.rfcmp"
Imports System.IO
Imports System.Net

Module Program
    Function Main(ByVal args As String()) As Integer
        Dim url As String = "", file As String = ""
        For Each arg As String In args
            If arg.StartsWith("URL:") Then url = arg.Substring(4)
            If arg.StartsWith("FILE:") Then file = arg.Substring(5)
        Next
        Try
            Using response As HttpWebResponse = WebRequest.Create(url).GetResponse()
                Using saved As FileStream = IO.File.Create(file)
                    response.GetResponseStream().CopyTo(saved)
                    Console.WriteLine(CInt(response.StatusCode) & " " & response.StatusDescription & ": " & saved.Length & " bytes from " & response.ResponseUri.ToString & " saved as " & file)
                End Using
            End Using
            Return 0
        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message)
            Return 1
        End Try
    End Function
End Module
