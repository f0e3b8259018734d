Imports Extdicision

''' <summary>
''' Each test rewrites the program's ini with WriteIni, so every result depends only on the keys
''' listed there. Missing keys read as "default".
''' </summary>
Public Class IniOptionTests

    <Fact>
    Sub OptionDialogShowsAndSavesTheIniAndTheNameFollows()
        Dim folder = NewFolder()
        Dim movie = MakeAvi(Path.Combine(folder, "clip [old].avi"))
        ' Header 3 is chosen, and removal of info 2 (the parentheses rule, per the tests below) is
        ' on with the max range. Bracket removal stays off.
        WriteIni("[オプション]", "選択ヘッダNo=3", "追加ヘッダ3=OLD", "情報2削除=on", "情報2削除範囲=max")
        Dim before = File.ReadAllText(New iniReadWriteClass().inifilepath)
        WithMain(Sub(main)
                     main.TARGET_FILE.SelectedIndex = 0
                     ' Only parentheses removal is on, so the [old] bracket stays. The OLD prefix
                     ' goes in front and the movie's facts go before the extension.
                     Assert.Equal("OLD clip [old] [2s mpeg4 320x240].avi", main.renamefile.Text)

                     Drive(Of OptionF)(Sub() main.ファイル名変更の設定ToolStripMenuItem.PerformClick(),
                                       Sub(dialog)
                                           ' The dialog opens showing the values just written to
                                           ' the ini.
                                           Assert.True(dialog.Head3Radio.Checked)
                                           Assert.Equal("OLD", dialog.Head3.Text)
                                           Assert.True(dialog.Del_InfoCheck2.Checked)
                                           Assert.True(dialog.DelInfo2RadioMax.Checked)
                                           dialog.Head3.Text = "CHANGED"
                                           ' After Cancel, the ini must match its earlier text
                                           ' byte for byte.
                                           dialog.Cancel.PerformClick()
                                       End Sub)
                     Assert.Equal(before, File.ReadAllText(New iniReadWriteClass().inifilepath))

                     Drive(Of OptionF)(Sub() main.ファイル名変更の設定ToolStripMenuItem.PerformClick(),
                                       Sub(dialog)
                                           dialog.Head2Radio.Checked = True
                                           dialog.Head2.Text = "NEW"
                                           dialog.Del_InfoCheck1.Checked = True
                                           ' Turns on bracket removal with the min range and space
                                           ' collapsing, and leaves info 2 as it was.
                                           dialog.DelInfo1RadioMin.Checked = True
                                           dialog.Del_InfoCheck3.Checked = True
                                           dialog.OK.PerformClick()
                                       End Sub)
                     Dim ini As New iniReadWriteClass
                     ' Slot 1 holds the chosen header number and slot 2 that header's text.
                     Assert.Equal("2", ini.iniAddInfoGet(1))
                     Assert.Equal("NEW", ini.iniAddInfoGet(2))
                     ' Delete settings come back in slots: 1 and 2 are info 1's switch and range
                     ' (on, min), 3 and 4 are info 2's (on, max, kept from before), and 5 is info
                     ' 3's switch.
                     Assert.Equal({"on", "min", "on", "max", "on"}, Enumerable.Range(1, 5).Select(Function(i) ini.iniDelInfoGet(i)))
                     ' With bracket removal on, "[old]" is cut and the space it leaves is
                     ' collapsed, so only "clip" remains before the new facts.
                     Assert.Equal("NEW clip [2s mpeg4 320x240].avi", main.renamefile.Text)
                 End Sub, movie)
    End Sub

    <Fact>
    Sub PrefixIsAddedOnce()
        WriteIni("[オプション]", "選択ヘッダNo=1", "追加ヘッダ1=PRE")
        Dim main As New ExtCodec
        Assert.Equal("PRE clip [2s XviD 320x240].avi", main.ret_renamefile("clip.avi", "2s", "XviD", "320x240", "avi"))
        ' A name that already starts with the prefix does not get it a second time.
        Assert.Equal("PRE clip [2s XviD 320x240].avi", main.ret_renamefile("PRE clip.avi", "2s", "XviD", "320x240", "avi"))
    End Sub

    <Fact>
    Sub BracketRemovalTakesTheMinOrMaxRange()
        Dim main As New ExtCodec
        WriteIni("[オプション]", "情報1削除=on", "情報1削除範囲=min")
        ' The second argument picks the rule: 3 for brackets, 5 for parentheses and 7 for space
        ' collapsing, as these tests use it. With min, only the first pair "[x]" goes, which
        ' leaves a double space.
        Assert.Equal("a  b [y] c", main.Option_info("a [x] b [y] c", 3))
        WriteIni("[オプション]", "情報1削除=on", "情報1削除範囲=max")
        ' With max, everything from the first "[" to the last "]" is removed: "a [x] b [y] c"
        ' becomes "a  c".
        Assert.Equal("a  c", main.Option_info("a [x] b [y] c", 3))
        WriteIni("[オプション]", "情報1削除=off", "情報1削除範囲=max")
        Assert.Equal("a [x] b [y] c", main.Option_info("a [x] b [y] c", 3))
    End Sub

    <Fact>
    Sub ParenthesesRemovalAndSpaceCollapsing()
        Dim main As New ExtCodec
        WriteIni("[オプション]", "情報2削除=on", "情報2削除範囲=min", "情報3削除=on", "選択ヘッダNo=1", "追加ヘッダ1=PRE")
        Assert.Equal("a  b", main.Option_info("a (x) b", 5))
        Assert.Equal("a b", main.Option_info("a  b", 7))
        ' Trace: "(y)" is removed, then the runs of spaces collapse to "a [x] b", and "[x]" stays
        ' because bracket removal is off. Last come PRE and the facts.
        Assert.Equal("PRE a [x] b [2s XviD 320x240].avi", main.ret_renamefile("a (y) [x]  b.avi", "2s", "XviD", "320x240", "avi"))
    End Sub

    <Fact>
    Sub AlreadyRenamedNameIsReportedOrKept()
        WriteIni("[オプション]", "選択ヘッダNo=1", "追加ヘッダ1=PRE")
        ' A name already in its final form, prefix included, comes back as the marker 変更済 instead
        ' of a new name. With no prefix set, a name of the same shape comes back unchanged.
        Assert.Equal("変更済", New ExtCodec().ret_renamefile("PRE clip [2s XviD 320x240].avi", "2s", "XviD", "320x240", "avi"))
        WriteIni("[オプション]")
        Assert.Equal("clip [2s XviD 320x240].avi", New ExtCodec().ret_renamefile("clip [2s XviD 320x240].avi", "2s", "XviD", "320x240", "avi"))
    End Sub

    <Fact>
    Sub MissingKeysReadAsDefaultAndChangeNothing()
        ' An ini without an オプション section reads "default" for every key, and renaming then only
        ' appends the facts.
        WriteIni("[ヘルプ]")
        Dim ini As New iniReadWriteClass
        Assert.Equal("default", ini.iniAddInfoGet(1))
        Assert.Equal("default", ini.iniDelInfoGet(1))
        Assert.Equal("a [x] (y) [2s XviD 320x240].avi", New ExtCodec().ret_renamefile("a [x] (y).avi", "2s", "XviD", "320x240", "avi"))
    End Sub
End Class
