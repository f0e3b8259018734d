Imports Extdicision

''' <summary>
''' Drives the DLL download dialog and the link scanner against a site on the local machine. The
''' expected names, WINEX32_101.EXE and SINKUSUPERLITE_101.ZIP, are the newest files that site has
''' to offer for these tests to pass.
''' </summary>
Public Class DownloadTests

    Private Const Site As String = "http://127.0.0.1/"

    <Fact>
    Sub DownloadUpdatesBothLibrariesFromTheSite()
        ' The dialog's entries and the URLs that the checks below read come from the ini, so the
        ' shipped ini is put in place first.
        PlaceShippedIni()
        Dim programFolder = Application.StartupPath
        ' These three files are what the two downloads leave in the program's folder. The Finally
        ' block deletes them so that later tests start without them.
        Dim moved = {"codecs.ini", "format.ini", "Sinku.dll"}.Select(Function(name) Path.Combine(programFolder, name)).ToArray()
        ' Older copies already in the program's folder are replaced.
        Array.ForEach(moved, Sub(file) IO.File.WriteAllText(file, "old"))
        Try
            WithMain(Sub(main)
                         Dim messages = Drive(Of HelpF)(
                             Sub() main.DLLダウンロードToolStripMenuItem.PerformClick(),
                             Sub(dialog)
                                 Assert.Equal(2, dialog.DLLCheckedList.Items.Count)
                                 ' Selecting the second entry shows its URL. The ini still names
                                 ' version 100 there, while the site offers 101.
                                 dialog.DLLCheckedList.SelectedIndex = 1
                                 Assert.Equal(Site & "SINKUSUPERLITE_100.ZIP", dialog.DL_URL.Text)
                                 dialog.DLLCheckedList.SetItemChecked(0, True)
                                 dialog.DLLCheckedList.SetItemChecked(1, True)
                                 ' Button1 starts the download of every checked entry.
                                 dialog.Button1.PerformClick()
                                 ' The installer's exit is handled once the click has returned.
                                 Dim waited = Stopwatch.StartNew()
                                 ' Polls the ini while pumping messages until entry 3 names the
                                 ' newer installer, giving up after 30 seconds. Closing the dialog
                                 ' any sooner could end the test before that update is written.
                                 While New iniReadWriteClass().iniDllUrlGet(3) <> "WINEX32_101.EXE" AndAlso waited.Elapsed.TotalSeconds < 30
                                     Application.DoEvents()
                                 End While
                                 dialog.Wclose.PerformClick()
                             End Sub)
                         ' One box per library, each saying that the ini's URL was updated.
                         Assert.Equal({"iniファイルのURLを更新しました", "iniファイルのURLを更新しました"}, messages)
                     End Sub)
            Dim ini As New iniReadWriteClass
            ' Entries 3 and 6 now hold the newest names found on the site, replacing the old
            ' version-100 names.
            Assert.Equal("WINEX32_101.EXE", ini.iniDllUrlGet(3))
            Assert.Equal("SINKUSUPERLITE_101.ZIP", ini.iniDllUrlGet(6))
            Assert.All(moved, Sub(file) Assert.NotEqual("old", IO.File.ReadAllText(file)))
        Finally
            Array.ForEach(moved, AddressOf File.Delete)
        End Try
    End Sub

    <Fact>
    Sub ExtraZipRefusesMissingOrNonZipFiles()
        Dim folder = NewFolder()
        Dim text = TextFile(Path.Combine(folder, "text.txt"))
        Dim extra As New ZipExtraClass
        ' A path that does not exist and a plain text file both make ExtraZip return False.
        Assert.False(extra.ExtraZip(Path.Combine(folder, "missing.zip")))
        Assert.False(extra.ExtraZip(text))
    End Sub

    <Fact>
    Sub NewestMatchingLinkIsChosen()
        Dim links As New WebLinkGetClass
        ' NewFileNameGet scans the page at the URL for links that match the pattern and returns
        ' the newest one.
        Assert.Equal("WINEX32_101.EXE", links.NewFileNameGet(Site, "WINEX32_[0-9]+\.EXE"))
        Assert.Equal("SINKUSUPERLITE_101.ZIP", links.NewFileNameGet(Site & "sinku.html", "SINKUSUPERLITE_[0-9]+\.ZIP"))
        ' When the page has no matching link, as with the top page and the zip pattern, the result
        ' is an empty string.
        Assert.Equal("", links.NewFileNameGet(Site, "SINKUSUPERLITE_[0-9]+\.ZIP"))
    End Sub

    <Fact>
    Sub PageLinksKeepLocalOnesAndOutsideFiles()
        Dim page = "<a href=""a.html"">a</a> <a href=""http://x.example/b.html"">b</a> <a href=""http://x.example/c.zip"">c</a>" &
                   "<a href=""https://x.example/d.html"">d</a> <img src=""https://x.example/e.png"">"
        ' Relative links and absolute links to non-HTML files are kept, and img sources count too.
        ' Absolute links to .html pages are dropped, whether http or https.
        Assert.Equal({"a.html", "http://x.example/c.zip", "https://x.example/e.png"}, New WebLinkGetClass().LinkImgStrGet(page))
    End Sub
End Class
