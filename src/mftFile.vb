Imports System.IO
Imports System.Text.RegularExpressions
Public Class mftFile
    Public cmpInfoPath As String
    Public name, version As String
    ''' <summary>
    ''' -1 marks type, origin, category and minversion as absent from the file; refCount instead
    ''' stays 0.
    ''' </summary>
    Public type As Integer = -1
    Public author As String
    Public origin As Integer = -1
    Public category As Integer = -1
    Public minversion As Integer = -1
    Public id, url, origurl, desc, cmpDate, flags As String
    Public refCount As Integer
    Public signature, location, rfm As String
    Public masFiles As Collection = New Collection
    ''' <summary>
    ''' Each masfile value as written, including any text after the first space; masFiles holds only
    ''' resolved paths built from the first token.
    ''' </summary>
    Public rawMasLines As Collection = New Collection ' stores mas line as they appear in mft file (without filepath)
    ''' <summary>
    ''' The three tables map numeric codes from the file to display labels, e.g. category 54 looks
    ''' up as Oval and type 2 as Vehicle; a code missing from a table, such as category 11, returns
    ''' Nothing from the Hashtable.
    ''' </summary>
    Public OriginTypes As Hashtable = New Hashtable
    Public CategoryTypes As Hashtable = New Hashtable
    Public TypeTypes As Hashtable = New Hashtable

    ''' <summary>
    ''' mftFileContents is used only when cmpInfoPath is empty; with a path, the file is read and
    ''' replaces the argument.
    ''' </summary>
    Public Sub New(ByVal cmpInfoPath As String, ByVal mftFileContents As String)
        OriginTypes.Add(0, "Unknown")
        OriginTypes.Add(1, "Scratch")
        OriginTypes.Add(2, "Conversion")
        OriginTypes.Add(3, "Composite")
        OriginTypes.Add(79, "Unknown")
        CategoryTypes.Add(0, "Unknown")
        CategoryTypes.Add(1, "Dirt Oval")
        CategoryTypes.Add(2, "Dirt Raly")
        CategoryTypes.Add(3, "GT")
        CategoryTypes.Add(4, "Karts")
        CategoryTypes.Add(5, "Novel")
        CategoryTypes.Add(6, "Open Wheeler")
        CategoryTypes.Add(7, "Prototype")
        CategoryTypes.Add(8, "Stock Car")
        CategoryTypes.Add(9, "Street Car")
        CategoryTypes.Add(10, "Touring Car")
        CategoryTypes.Add(50, "Dirt Oval")
        CategoryTypes.Add(51, "Dirt Track")
        CategoryTypes.Add(52, "Kart Track")
        CategoryTypes.Add(53, "Novel")
        CategoryTypes.Add(54, "Oval")
        CategoryTypes.Add(55, "Permanent")
        CategoryTypes.Add(56, "Raly Cross")
        CategoryTypes.Add(57, "Temporary")
        TypeTypes.Add(1, "Location")
        TypeTypes.Add(2, "Vehicle")
        TypeTypes.Add(3, "Sounds")
        TypeTypes.Add(4, "HUD")
        TypeTypes.Add(5, "Scripts")
        TypeTypes.Add(6, "Cometary")
        TypeTypes.Add(7, "Talent")
        TypeTypes.Add(8, "Helmets")
        TypeTypes.Add(9, "Nations")
        TypeTypes.Add(10, "Showroom")
        TypeTypes.Add(11, "UI")
        TypeTypes.Add(12, "Other")
        TypeTypes.Add(13, "MultiCmp")

        Me.cmpInfoPath = cmpInfoPath
        If cmpInfoPath = "" Then ' used if invoked with already-read file content
        Else
            mftFileContents = My.Computer.FileSystem.ReadAllText(cmpInfoPath)
        End If

        ' Chooses a branch by whether the first line contains mod in any case; both parse
        ' name=value lines the same way, but only this one stops at components and reads origurl
        ' and rfm.
        If Regex.Split(mftFileContents, vbCrLf)(0).ToLower.Contains("mod") Then ' made sure modinfo files passed in here are the ones that don't contain "modinfo"
            For Each line As String In Regex.Split(mftFileContents, vbCrLf)
                ' Parsing stops at the first line mentioning component in any case, so keys below
                ' it, including masfile entries, are not read.
                If line.ToLower.Contains("component") Then
                    Exit For ' Don't bother pasring the individual components within a modinfo file
                ElseIf line.Contains("=") Then
                    ' The key is everything before the first '=' and the value everything after
                    ' it, so a value may itself contain '='.
                    Dim variable As String = line.Split("=")(0)
                    Dim value As String = line.Substring(line.IndexOf("=") + 1)

                    Select Case variable.ToLower
                        Case "name"
                            name = value
                        Case "version"
                            version = value
                        Case "type"
                            ' CInt throws on text that isn't a number, and the exception leaves
                            ' the constructor.
                            type = CInt(value)
                        Case "author"
                            author = value
                        Case "origin"
                            origin = CInt(value)
                        Case "category"
                            category = CInt(value)
                        Case "id"
                            id = value
                        Case "url"
                            url = value
                        Case "origurl"
                            origurl = value
                        Case "desc"
                            desc = value
                        Case "date"
                            cmpDate = value
                        Case "minversion"
                            ' The string is converted to Integer implicitly, so a non-numeric
                            ' value throws here too; refcount below is converted the same way.
                            minversion = value
                        Case "flags"
                            flags = value
                        Case "refcount"
                            refCount = value
                        Case "signature"
                            signature = value
                        Case "rfm"
                            ' Only the first space-separated token after trimming is kept, e.g. '
                            ' file.rfm extra' gives file.rfm.
                            rfm = value.Trim.Split(" ")(0)
                        Case "masfile"
                            rawMasLines.Add(value)
                            ' Paths are the info file's folder plus the first token of the value;
                            ' with no path given only rawMasLines grows, so the two collections
                            ' can differ in count.
                            If Not cmpInfoPath = "" Then masFiles.Add(Path.GetDirectoryName(cmpInfoPath) & "\" & value.Split(" ")(0))
                        Case "location"
                            location = value

                    End Select

                End If
            Next
        Else ' alternate for old FOA file types
            ' Same key handling as above but over every line, with no component cut-off and
            ' without origurl or rfm, which stay Nothing here.
            For Each line As String In Regex.Split(mftFileContents, vbCrLf)

                If line.Contains("=") Then
                    Dim variable As String = line.Split("=")(0)
                    Dim value As String = line.Substring(line.IndexOf("=") + 1)

                    Select Case variable.ToLower
                        Case "name"
                            name = value
                        Case "version"
                            version = value
                        Case "type"
                            type = CInt(value)
                        Case "author"
                            author = value
                        Case "origin"
                            origin = CInt(value)
                        Case "category"
                            category = CInt(value)
                        Case "id"
                            id = value
                        Case "url"
                            url = value
                        Case "desc"
                            desc = value
                        Case "date"
                            cmpDate = value
                        Case "minversion"
                            minversion = value
                        Case "flags"
                            flags = value
                        Case "refcount"
                            refCount = value
                        Case "signature"
                            signature = value
                        Case "masfile"
                            rawMasLines.Add(value)
                            ' Same resolution as the first branch: folder of the info file plus
                            ' the first space-separated token.
                            If Not cmpInfoPath = "" Then masFiles.Add(Path.GetDirectoryName(cmpInfoPath) & "\" & value.Split(" ")(0))
                        Case "location"
                            location = value

                    End Select

                End If
            Next
        End If

    End Sub

    Public Sub write()


    End Sub

End Class
