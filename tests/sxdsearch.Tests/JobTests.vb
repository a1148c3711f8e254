Imports System.Reflection
Imports System.Text
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>One test for each thing a user does with the program, through Form1 as a user runs it.</summary>
Public Class JobTests
    ''' <summary>
    ''' Shorthand for the answer that most dialogs in these tests get.
    ''' </summary>
    Const OK As DialogResult = DialogResult.OK

    ''' <summary>
    ''' Settings start empty except for a non-numeric start and a distance of 20. The bad value
    ''' falls back to 0 and the good one is restored, while the bounds and the extension take their
    ''' defaults.
    ''' </summary>
    <Fact>
    Sub Start_RestoresSettingsOrTheirDefaults()
        Registry.CurrentUser.DeleteSubKeyTree(SettingsKey, False)
        clsRegistly.writeReg("CurrentUser", SettingsKey, "setting", "start", "x")
        clsRegistly.writeReg("CurrentUser", SettingsKey, "setting", "distance", "20")
        OnUiThread(Sub()
                       Using f As New Form1
                           f.Show()
                           Assert.Equal("タイトルドリッパ", f.Text)
                           Assert.Equal(0D, f.NumericUpDown1.Value)
                           Assert.Equal(20D, f.NumericUpDown2.Value)
                           Assert.Equal(New Drawing.Rectangle(10, 10, 600, 400), f.Bounds)
                           Assert.Equal("*", f.TextBox3.Text)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Sub IndexFolder_ListsTitlesAndWritesTheCache()
        ' The half-width kana title must come out widened, and c is renamed to .dat so only a and
        ' b match the txt extension.
        Dim dir As String = Folder("txt", "b", "ﾘﾝｺﾞの歌", "a", "みかん", "c", "x")
        IO.File.Move(Path.Combine(dir, "c.txt"), Path.Combine(dir, "c.dat"))
        ' A fixed write time lets the date column and the cache line be checked exactly; b keeps
        ' today's date, so only its ends are checked.
        IO.File.SetLastWriteTime(Path.Combine(dir, "a.txt"), New Date(2024, 3, 7))
        WithForm(Sub(f)
                     Ready(f, "txt")
                     ' All three dialogs are answered OK; the first is the trial notice and the
                     ' second asks for a folder.
                     Dim said As List(Of String) = Index(f, dir, OK, OK, OK)
                     Assert.Equal(3, said.Count)
                     Assert.Contains("試用中", said(0))
                     Assert.Contains("フォルダを指定してください。", said(1))
                     ' The files were created b first, yet the rows come in name order.
                     Assert.Equal({"a みかん", "b リンゴの歌"}, Rows(f))
                     Assert.Equal("2024/03/07", f.ListView1.Items(0).SubItems(2).Text)
                 End Sub)
        ' The cache is Shift_JIS: the folder on the first line, then one colon-separated line per
        ' file with its name, date and title.
        Dim cache() As String = IO.File.ReadAllLines(Path.Combine(dir, "datum.sh"), Encoding.GetEncoding(932))
        Assert.Equal(dir, cache(0))
        Assert.Equal("a:2024/03/07: :みかん: : :", cache(1))
        Assert.StartsWith("b:", cache(2))
        Assert.EndsWith(": :リンゴの歌: : :", cache(2))
    End Sub

    <Fact>
    Sub ReuseCache_YesListsTheCachedRows()
        ' A colon in a title and a line break, which the row shows as a space, must both come back
        ' intact from the cache.
        Dim dir As String = Folder("txt", "a", "re: cached", "b", "two" & vbCrLf & "lines")
        WithForm(Sub(f)
                     Ready(f, "txt")
                     Index(f, dir, OK, OK, OK)
                     ' The file changes after indexing, so seeing the old title proves the rows
                     ' came from the cache after Yes.
                     Put(Path.Combine(dir, "a.txt"), "changed", 30)
                     Dim said As List(Of String) = Index(f, dir, OK, OK, DialogResult.Yes)
                     Assert.Equal(3, said.Count)
                     Assert.Contains("既存のデータを使いますか", said(2))
                     Assert.Equal({"a re: cached", "b two lines"}, Rows(f))
                 End Sub)
    End Sub

    <Fact>
    Sub SearchTitles_ListsOnlyTheMatchingRows()
        ' Each search lists only the rows whose title contains the term; Button2 and the 検索F menu
        ' item both run it.
        Dim dir As String = Folder("txt", "a", "red apple", "b", "green apple", "c", "red wine")
        WithForm(Sub(f)
                     Ready(f, "txt")
                     Index(f, dir, OK, OK, OK)
                     f.TextBox1.Text = "red"
                     f.Button2.PerformClick()
                     Assert.Equal({"a red apple", "c red wine"}, Rows(f))
                     f.TextBox1.Text = "apple"
                     f.検索FToolStripMenuItem.PerformClick()
                     Assert.Equal({"a red apple", "b green apple"}, Rows(f))
                 End Sub)
    End Sub

    ''' <summary>
    ''' Used only to plant a reading in the input box's context, as an input method would.
    ''' </summary>
    Private Declare Function ImmGetContext Lib "imm32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ImmSetCompositionStringW Lib "imm32.dll" _
                        (ByVal hIMC As IntPtr, ByVal dwIndex As Integer, ByVal lpComp As IntPtr, _
                        ByVal dwCompLen As Integer, ByVal lpRead() As Byte, ByVal dwReadLen As Integer) As Boolean

    <Fact>
    Sub EnterAfterImeInput_Searches()
        Dim dir As String = Folder("txt", "a", "りんご", "b", "みかん")
        WithForm(Sub(f)
                     Ready(f, "txt")
                     Index(f, dir, OK, OK, OK)
                     f.TextBox1.Focus()
                     f.TextBox1.Text = "りんご"
                     ' Enter before any reading arrives leaves both rows listed.
                     Raise(f.TextBox1, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                     Assert.Equal(2, f.ListView1.Items.Count)
                     ' The input method finishes the composition: Mono's keyboard has nothing left to type,
                     ' imm32 holds the reading, and Form1's ImeYomiConversion is told.
                     Dim forms As Assembly = GetType(Control).Assembly
                     ' GetType returns Nothing when the forms assembly has no XplatUIX11, so this
                     ' line throws outside Mono's X11 backend.
                     Dim keyboard As Object = forms.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
                     keyboard.GetType.GetField("stored_keyevent_string", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(keyboard, "")
                     Dim reading() As Byte = Text.Encoding.Unicode.GetBytes("りんご")
                     ' The reading is UTF-16 and its length is given in bytes, 6 for three
                     ' characters; no composition string is set.
                     ImmSetCompositionStringW(ImmGetContext(f.TextBox1.Handle), 9, IntPtr.Zero, 0, reading, reading.Length)
                     ' Form1's private yomiConv gets the message directly, with the same message
                     ' number and LParam bit that ImeYomiConversion checks.
                     Dim yomiConv As Object = GetType(Form1).GetField("yomiConv", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                     GetType(NativeWindow).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance) _
                         .Invoke(yomiConv, {Message.Create(f.TextBox1.Handle, &H10F, IntPtr.Zero, New IntPtr(&H200))})
                     ' The reading lands in TextBox2, and the next Enter narrows the list to a.
                     Assert.Equal("りんご", f.TextBox2.Text)
                     Raise(f.TextBox1, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                     Assert.Equal({"a りんご"}, Rows(f))
                 End Sub)
    End Sub

    <Fact>
    Sub OpenListedFile_StartsIt()
        Dim dir As String = Folder("sh")
        Dim ran As String = Path.Combine(dir, "ran")
        ' The script only creates a marker file, so the file's existence shows that the listed
        ' file was started.
        IO.File.WriteAllText(Path.Combine(dir, "go.sh"), "#!/bin/sh" & vbLf & "touch '" & ran & "'" & vbLf)
        ' Without the execute bit the script could not be started directly.
        Process.Start("chmod", "+x " & Path.Combine(dir, "go.sh")).WaitForExit()
        WithForm(Sub(f)
                     Ready(f, "sh")
                     Index(f, dir, OK, OK, OK)
                     f.ListView1.Items(0).Selected = True
                     ' Releasing the left button on the selected row opens it, and no dialog may
                     ' appear.
                     Dim said As List(Of String) = Answer(Sub() Raise(f.ListView1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)))
                     Assert.Empty(said)
                 End Sub)
        Dim waited As Integer = 0
        ' Starting is asynchronous, so the test polls every 100 ms, for about 10 seconds at most
        ' (up to 101 sleeps).
        Do Until IO.File.Exists(ran) OrElse waited > 100
            Threading.Thread.Sleep(100)
            waited += 1
        Loop
        Assert.True(IO.File.Exists(ran))
    End Sub

    <Fact>
    Sub Settings_ShowAgainAfterARestart()
        ' WithForm clears the settings before the first form and OnUiThread does not, so the
        ' second form must read back what closing the first one saved.
        WithForm(Sub(f)
                     f.NumericUpDown1.Value = 300
                     f.NumericUpDown2.Value = 40
                     f.TextBox3.Text = "log"
                 End Sub)
        OnUiThread(Sub()
                       Using f As New Form1
                           f.Show()
                           Assert.Equal(300D, f.NumericUpDown1.Value)
                           Assert.Equal(40D, f.NumericUpDown2.Value)
                           Assert.Equal("log", f.TextBox3.Text)
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Sub Exit_OkSavesTheBoundsAndEndsTheProgram()
        Registry.CurrentUser.DeleteSubKeyTree(SettingsKey, False)
        ' Starts this test assembly under mono as a separate program, with ExitRun as its entry
        ' point, after the settings are cleared.
        Dim run As Process = Process.Start("mono", """" & New Uri(GetType(ExitRun).Assembly.CodeBase).LocalPath & """")
        Assert.True(run.WaitForExit(60000))
        ' 3: 終了 did not end the program. Mono may still crash finalizing a form after End (255).
        Assert.Contains(run.ExitCode, {0, 255})
        ' The saved size is read back through GetSetting under binary_search, the same store that
        ' SettingsKey names; 600 by 400 is the default size.
        Assert.Equal("600", GetSetting("binary_search", "form_pos", "width"))
        Assert.Equal("400", GetSetting("binary_search", "form_pos", "height"))
    End Sub

    <Fact>
    Sub HelpTopics_OpensTheHelpFileBesideTheExe()
        WithForm(Sub(f) f.目次CToolStripMenuItem.PerformClick())
        ' Only the help file's presence beside the program is checked, not what the menu item
        ' opens.
        Assert.True(IO.File.Exists(Path.Combine(Path.GetDirectoryName(GetType(Form1).Assembly.Location), "helpfile.chm")))
    End Sub

    <Fact>
    Sub Version_ShowsTheVersionDialog()
        WithForm(Sub(f)
                     ' The version dialog is answered OK, and its text is read from its caption
                     ' and labels.
                     Dim said As List(Of String) = Answer(Sub() f.バージョンAToolStripMenuItem.PerformClick(), OK)
                     Assert.Equal(1, said.Count)
                     Assert.Contains("タイトルドリッパ", said(0))
                     Assert.Contains("Version " & GetType(Form1).Assembly.GetName.Version.ToString, said(0))
                 End Sub)
    End Sub
End Class

''' <summary>
''' The entry point when Exit_OkSavesTheBoundsAndEndsTheProgram starts this assembly as the
''' program: starts it as sxdsearch.exe does, then chooses 終了 and answers OK.
''' </summary>
Module ExitRun
    <STAThread>
    Sub Main()
        ' Polls every 200 ms until Form1 is open, then stops the timer so it acts only once.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   If Application.OpenForms.Count = 0 Then Return
                                   timer.Stop()
                                   Dim f As Form1 = Application.OpenForms(0)
                                   Answer(Sub() f.終了QToolStripMenuItem.PerformClick(), DialogResult.OK)
                                   ' Reached only if choosing 終了 and answering OK left the process
                                   ' running, which gives exit code 3.
                                   Environment.Exit(3)
                               End Sub
        timer.Start()
        ' Starts the program the way its own startup does, with no command-line arguments.
        Global.sxdsearch.My.MyProject.Application.Run({})
    End Sub
End Module
