Imports System.IO
Imports System.Net
Imports rFactor2_Mod_Manager_Plus

Public Class ComponentTests
    <Fact>
    Public Sub ListsInstalledComponentsAndPointsRegisteredOnesAtTheDownloadAddress()
        Dim dataPath As String = NewDataPath()
        ' Component writes one manifest per call; types 2, 1 and 4 are later listed as Vehicle and
        ' Location, while the HUD row never appears in the expected lists.
        Dim car As String = Component(dataPath, "Vehicles", "Listed Car", 2, "LISTEDCAR")
        Component(dataPath, "Locations", "Listed Track", 1, "LISTEDTRACK")
        Component(dataPath, "HUD", "Listed Hud", 4, "LISTEDHUD")
        ' Register followed by one Download leaves the car registered with one logged download, so
        ' its row ends in Yes|1; the unregistered track ends in No|0.
        Register("LISTEDCAR", "Listed Car", "http://files.example/listedcar.rfcmp")
        Download("LISTEDCAR")
        ResetRegistry(True, dataPath)
        Dim main As Form1 = StartMain()

        ' Each row is its sub-item texts joined by "|", as Listed builds them.
        Assert.Equal({"Listed Car|1.0|Vehicle|Yes|1", "Listed Track|1.0|Location|No|0"}, Listed(main))
        ' Listing a registered component is expected to rewrite the manifest's URL line to the
        ' account's download address and keep the old value as OrigURL.
        Assert.Contains("URL=" & DownloadAddress & vbCrLf, File.ReadAllText(car))
        Assert.Contains("OrigURL=http://orig.example/Listed Car?v=1" & vbCrLf, File.ReadAllText(car))
        ' A refresh must give the same rows, with nothing duplicated or dropped.
        main.bRefresh.PerformClick()
        Assert.Equal({"Listed Car|1.0|Vehicle|Yes|1", "Listed Track|1.0|Location|No|0"}, Listed(main))

        ' "TRACK" finds "Listed Track", so the search is expected to ignore case.
        main.tbSearch.Text = "TRACK"
        Assert.Equal({"Listed Track|1.0|Location|No|0"}, Listed(main))
        main.tbSearch.Text = ""

        SelectOnly(main.lvComponents, "Listed Car")
        ' Unregistering is expected to put the OrigURL value back into URL and remove the OrigURL
        ' line.
        main.bUnReg.PerformClick()
        Assert.Equal({"Listed Car|1.0|Vehicle|No|0", "Listed Track|1.0|Location|No|0"}, Listed(main))
        Assert.Contains("URL=http://orig.example/Listed Car?v=1" & vbCrLf, File.ReadAllText(car))
        Assert.DoesNotContain("OrigURL", File.ReadAllText(car))
        main.Close()
    End Sub

    <Fact>
    Public Sub RegisteredOnlyListsTheAccountsRegistrationsAndUnregisters()
        Dim dataPath As String = NewDataPath()
        Register("REMOTEONE", "Remote One", "http://files.example/remoteone.rfcmp")
        Register("REMOTETWO", "Remote Two", "http://files.example/remotetwo.rfcmp")
        Download("REMOTETWO")
        ResetRegistry(True, dataPath)
        Dim main As Form1 = StartMain()
        ' Neither registration is installed here, so with the installed-only box cleared the rows
        ' come only from the account's registrations.
        main.tbSearch.Text = "remote"

        main.cbInstalledOnly.Checked = False
        Assert.Equal({"Remote One|1.0|Vehicle|Yes|0", "Remote Two|1.0|Vehicle|Yes|1"}, Listed(main))
        ' Export and the packager are expected to be disabled for this list.
        Assert.False(main.bExport.Enabled)
        Assert.False(main.bPackager.Enabled)

        SelectOnly(main.lvComponents, "Remote One")
        ' Remote One existed only as a registration, so unregistering it removes its row
        ' altogether.
        main.bUnReg.PerformClick()
        Assert.Equal({"Remote Two|1.0|Vehicle|Yes|1"}, Listed(main))
        main.Close()
    End Sub

    <Fact>
    Public Sub TestUrlCopiesTheDownloadAddressWithTheSignature()
        Dim dataPath As String = NewDataPath()
        Component(dataPath, "Vehicles", "Tested Car", 2, "TESTEDCAR")
        Register("TESTEDCAR", "Tested Car", "http://files.example/testedcar.rfcmp")
        ResetRegistry(True, dataPath)
        Dim main As Form1 = StartMain()
        SelectOnly(main.lvComponents, "Tested Car")

        ' The click is also expected to open the address, and Mono starts no browser for it; the
        ' clipboard is checked either way.
        Try
            main.bTestURL.PerformClick()
        Catch ex As ComponentModel.Win32Exception
            ' Mono starts no browser for an address.
        End Try
        ' This is the address form that Download opens as a player would.
        Assert.Equal(DownloadAddress & "?sig=TESTEDCAR", Clipboard.GetText())
        main.Close()
    End Sub

    <Fact>
    Public Sub ColumnSorterOrdersAscendingDescendingOrNotAtAll()
        ' Order is left unset, so Compare is expected to give 0 and leave the order alone.
        Dim sorter As New ListViewColumnSorter With {.SortColumn = 1}
        Dim a As New ListViewItem({"x", "alpha"}), b As New ListViewItem({"y", "Beta"})
        Assert.Equal(0, sorter.Compare(a, b))
        sorter.Order = SortOrder.Ascending
        ' Ordinal comparison would put "Beta" first, since 'B' is 66 and 'a' is 97; a negative
        ' result means case is ignored.
        Assert.True(sorter.Compare(a, b) < 0)
        sorter.Order = SortOrder.Descending
        Assert.True(sorter.Compare(a, b) > 0)
    End Sub

    <Fact>
    Public Sub ManifestParsingStopsAtTheComponentsOfAModButReadsAllOfAnOldLayout()
        ' Only the [Mod] section is read here: RFM keeps just the file name, "mod.rfm", while the
        ' raw MAS line keeps its " 0".
        Dim modFile As New mftFile("", "[Mod]" & vbCrLf & "Name=Mod" & vbCrLf & "Type=13" & vbCrLf & "RFM=mod.rfm 0" & vbCrLf & "MASFile=mod.mas 0" & vbCrLf & "[Component]" & vbCrLf & "Name=Car")
        Assert.Equal("Mod", modFile.name)
        Assert.Equal(13, modFile.type)
        Assert.Equal("mod.rfm", modFile.rfm)
        Assert.Equal("mod.mas 0", modFile.rawMasLines(1))

        ' With no [Mod] header, the lines after [Component] are still read, so Version comes out
        ' as 1.5.
        Dim oldFile As New mftFile("", "Name=Car" & vbCrLf & "Type=2" & vbCrLf & "[Component]" & vbCrLf & "Version=1.5" & vbCrLf & "MASFile=car.mas 1")
        Assert.Equal("Car", oldFile.name)
        Assert.Equal("1.5", oldFile.version)
        Assert.Equal("car.mas 1", oldFile.rawMasLines(1))
    End Sub
End Class
