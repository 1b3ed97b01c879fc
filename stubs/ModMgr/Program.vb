' Stand-in for the game's ModMgr.exe archive tool. Its .mas files are this stand-in's own archive
' format, not the game's: a count, then each member's name, length and bytes.
' Usage: ModMgr.exe -m"<file.mas>" "<folder>\<pattern>"            packs the matching files
'        ModMgr.exe -q -x"<file.mas>" -o"<folder>" "<pattern>"     extracts the matching members
Imports System.IO

Module Program
    Function Sep(ByVal path As String) As String
        Return path.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function

    Function Matches(ByVal name As String, ByVal pattern As String) As Boolean
        Return name.ToLower Like pattern.ToLower
    End Function

    Function Main(ByVal args As String()) As Integer
        Dim pack As String = "", extract As String = "", output As String = "", pattern As String = ""
        For Each arg As String In args
            If arg.StartsWith("-m") Then
                pack = Sep(arg.Substring(2))
            ElseIf arg.StartsWith("-x") Then
                extract = Sep(arg.Substring(2))
            ElseIf arg.StartsWith("-o") Then
                output = Sep(arg.Substring(2))
            ElseIf Not arg.StartsWith("-") Then
                pattern = Sep(arg)
            End If
        Next

        If pack <> "" Then
            Dim folder As String = Path.GetDirectoryName(pattern)
            Dim members As New List(Of String)
            For Each file As String In Directory.GetFiles(folder)
                If Matches(Path.GetFileName(file), Path.GetFileName(pattern)) And Path.GetFullPath(file) <> Path.GetFullPath(pack) Then members.Add(file)
            Next
            Dim contents As New MemoryStream
            Dim writer As New BinaryWriter(contents)
            writer.Write(members.Count)
            For Each file As String In members
                Dim data As Byte() = IO.File.ReadAllBytes(file)
                writer.Write(Path.GetFileName(file))
                writer.Write(data.Length)
                writer.Write(data)
            Next
            IO.File.WriteAllBytes(pack, contents.ToArray)
            Console.WriteLine("Packed " & members.Count & " file(s) into " & pack)
        ElseIf extract <> "" Then
            Directory.CreateDirectory(output)
            Using reader As New BinaryReader(IO.File.OpenRead(extract))
                For i As Integer = 1 To reader.ReadInt32
                    Dim name As String = reader.ReadString
                    Dim data As Byte() = reader.ReadBytes(reader.ReadInt32)
                    If Matches(name, pattern) Then IO.File.WriteAllBytes(Path.Combine(output, name), data)
                Next
            End Using
        Else
            Console.WriteLine("Usage: ModMgr.exe -m""<file.mas>"" ""<folder>\<pattern>"" | -q -x""<file.mas>"" -o""<folder>"" ""<pattern>""")
            Return 1
        End If
        Return 0
    End Function
End Module
