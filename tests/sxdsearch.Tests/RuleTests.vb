''' <summary>The rules and error paths that the jobs rest on.</summary>
Public Class RuleTests
    Const OK As DialogResult = DialogResult.OK

    <Fact>
    Sub Index_InTrial_KeepsFiftyFiles()
        Dim dir As String = Folder("txt")
        ' Zero-padded names keep the name order numeric; the 51st file goes past the trial's limit
        ' of 50.
        For i As Integer = 1 To 51
            Put(Path.Combine(dir, i.ToString("000") & ".txt"), "t" & i, 30)
        Next
        WithForm(Sub(f)
                     Ready(f, "txt")
                     Index(f, dir, OK, OK, OK)
                     Assert.Equal(50, f.ListView1.Items.Count)
                 End Sub)
    End Sub

    <Fact>
    Sub Index_StopsWithAMessage_WhenReadCountIsZeroOrTheDialogIsCancelled()
        Dim dir As String = Folder("txt", "a", "apple")
        WithForm(Sub(f)
                     Ready(f, "txt")
                     ' A read count of 0 stops at the second dialog, which gives the message, so
                     ' only two answers are needed.
                     f.NumericUpDown2.Value = 0
                     Dim said As List(Of String) = Index(f, dir, OK, OK)
                     Assert.Equal(2, said.Count)
                     Assert.Equal("読み取り位置を設定下さい", said(1))
                     f.NumericUpDown2.Value = 20
                     ' Cancelling the third dialog stops indexing with a message and leaves no
                     ' rows and no cache.
                     said = Index(f, dir, OK, DialogResult.Cancel, OK)
                     Assert.Equal(3, said.Count)
                     Assert.Equal("正しくフォルダを選択ください", said(2))
                     Assert.Empty(f.ListView1.Items)
                 End Sub)
        Assert.False(IO.File.Exists(Path.Combine(dir, "datum.sh")))
    End Sub

    <Fact>
    Sub Index_NoMatchingFiles_SaysSoWritesNoCacheAndKeepsTheLastLoadSearchable()
        Dim loaded As String = Folder("txt", "a", "apple")
        Dim dir As String = Folder("dat", "a", "apple")
        WithForm(Sub(f)
                     Ready(f, "txt")
                     Index(f, loaded, OK, OK, OK)
                     ' The dat folder has nothing that matches txt, so a fourth dialog reports it.
                     ' The earlier load stays searchable and no cache is written.
                     Dim said As List(Of String) = Index(f, dir, OK, OK, OK, OK)
                     Assert.Equal("選択されている形式のデータが見当たりません", said.Last)
                     f.TextBox1.Text = "apple"
                     f.Button2.PerformClick()
                     Assert.Equal({"a apple"}, Rows(f))
                 End Sub)
        Assert.False(IO.File.Exists(Path.Combine(dir, "datum.sh")))
    End Sub

    <Fact>
    Sub Index_WindowReachingOrPassingTheEndOfTheFile_ReadsTheBytesThere()
        Dim dir As String = Folder("txt")
        ' Size 0 adds no padding. a's 20-byte title fills the window [2, 22) exactly, b's title
        ' ends at the end of its file, and the empty c gives an empty title.
        Put(Path.Combine(dir, "a.txt"), "abcdefghijklmnopqrst", 0)
        Put(Path.Combine(dir, "b.txt"), "pear", 0)
        IO.File.WriteAllBytes(Path.Combine(dir, "c.txt"), {})
        WithForm(Sub(f)
                     Ready(f, "txt")
                     Index(f, dir, OK, OK, OK)
                     Assert.Equal({"a abcdefghijklmnopqrst", "b pear", "c "}, Rows(f))
                 End Sub)
    End Sub

    <Fact>
    Sub Cache_No_ScansTheFolderAgain()
        Dim dir As String = Folder("txt", "a", "cached")
        WithForm(Sub(f)
                     Ready(f, "txt")
                     Index(f, dir, OK, OK, OK)
                     ' Answering No to the cache question rescans the folder, so the new title
                     ' shows and the cache is rewritten with it.
                     Put(Path.Combine(dir, "a.txt"), "changed", 30)
                     Index(f, dir, OK, OK, DialogResult.No, OK)
                     Assert.Equal({"a changed"}, Rows(f))
                 End Sub)
        ' The rescan's new title also reaches the cache file.
        Assert.EndsWith(": :changed: : :", IO.File.ReadAllText(Path.Combine(dir, "datum.sh")))
    End Sub

    <Fact>
    Sub Search_AndsTermsSplitByAnySpace_WithHalfWidthKanaWidened()
        Dim dir As String = Folder("txt", "a", "リンゴの歌", "b", "リンゴの木", "c", "みかんの歌")
        WithForm(Sub(f)
                     ' Searching before any indexing lists nothing and raises no error.
                     f.TextBox1.Text = "歌"
                     f.Button2.PerformClick()
                     Assert.Empty(f.ListView1.Items)
                     Ready(f, "txt")
                     Index(f, dir, OK, OK, OK)
                     ' Terms are split at the full-width space and must all match; the half-width
                     ' ﾘﾝｺﾞ still matches the widened リンゴ.
                     f.TextBox1.Text = "ﾘﾝｺﾞ　歌"
                     f.Button2.PerformClick()
                     Assert.Equal({"a リンゴの歌"}, Rows(f))
                 End Sub)
    End Sub

    <Fact>
    Sub Open_WithExtensionStar_SaysNoExtensionIsSet()
        Dim dir As String = Folder("txt", "a", "apple")
        WithForm(Sub(f)
                     ' With the "*" extension the file is still listed, but opening it brings a
                     ' message instead.
                     Ready(f, "*")
                     Index(f, dir, OK, OK, OK)
                     f.ListView1.Items(0).Selected = True
                     Dim said As List(Of String) = Answer(Sub() Raise(f.ListView1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)), OK)
                     Assert.Equal(1, said.Count)
                     Assert.StartsWith("拡張子が指定されていません", said(0))
                 End Sub)
    End Sub

    <Fact>
    Sub Exit_Cancel_KeepsTheProgramOpen()
        WithForm(Sub(f)
                     ' Closing the form and choosing 終了 both ask first, and Cancel keeps the form
                     ' shown.
                     Dim said As List(Of String) = Answer(Sub() f.Close(), DialogResult.Cancel)
                     said.AddRange(Answer(Sub() f.終了QToolStripMenuItem.PerformClick(), DialogResult.Cancel))
                     Assert.Equal({"終了しますか？", "終了しますか？"}, said)
                     Assert.True(f.Visible)
                 End Sub)
    End Sub
End Class
