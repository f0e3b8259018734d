Imports Extdicision

Public Class MainFormTests

    <Fact>
    Sub StartPassesItsChecks()
        ' The shipped ini is placed before ShowMain so that the start-up checks find it. Any box
        ' those checks show ends up in messages, which must stay empty.
        OnUiThread(Sub()
                       PlaceShippedIni()
                       Dim messages As List(Of String) = Nothing
                       Dim main = ShowMain(messages)
                       Assert.Empty(messages)
                       Assert.True(main.Visible)
                       ' The menu icons have loaded.
                       Assert.NotNull(main.ファイルを開くToolStripMenuItem.Image)
                       CloseMain(main)
                   End Sub)
    End Sub

    <Fact>
    Sub ClearEmptiesTheListsAndTheProposedName()
        Dim folder = NewFolder()
        Dim movie = MakeAvi(Path.Combine(folder, "clip.avi"))
        WithMain(Sub(main)
                     main.TARGET_FILE.SelectedIndex = 0
                     Assert.NotEmpty(main.MOVIE_INFO.Items)
                     main.クリアToolStripMenuItem1.PerformClick()
                     AssertCleared(main)
                 End Sub, movie)
    End Sub

    <Fact>
    Sub AlwaysOnTopAppliesToAllWindows()
        WithMain(Sub(main)
                     ' The toggle sets TopMost on the main form and on the default OptionF and
                     ' HelpF forms. OnUiThread makes these fresh for this thread, so no other
                     ' test's forms are touched.
                     main.常に手前に表示ToolStripMenuItem.PerformClick()
                     Assert.True(main.TopMost)
                     Assert.True(Extdicision.My.Forms.OptionF.TopMost)
                     Assert.True(Extdicision.My.Forms.HelpF.TopMost)
                     main.常に手前に表示ToolStripMenuItem.PerformClick()
                     Assert.False(main.TopMost)
                     Assert.False(Extdicision.My.Forms.OptionF.TopMost)
                     Assert.False(Extdicision.My.Forms.HelpF.TopMost)
                 End Sub)
    End Sub

    <Fact>
    Sub ClosingAsksAndNoKeepsTheWindowOpen()
        OnUiThread(Sub()
                       Dim main = ShowMain()
                       ' Answering No to the exit question keeps the form shown. CloseMain then
                       ' answers Yes, and the form ends up disposed.
                       Dim asked = Answer(Sub() main.Close(), DialogResult.No)
                       Assert.Equal({"終了しますか？"}, asked)
                       Assert.True(main.Visible)
                       CloseMain(main)
                       Assert.True(main.IsDisposed)
                   End Sub)
    End Sub
End Class
