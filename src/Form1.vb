' Indexes the files of one chosen folder by a short text title cut from each file at a set byte
' range, caches that index in a datum.sh file in the folder, and filters it by search words in a
' list view. Choosing a folder runs indexFolder, which either reloads the cache through readDatum
' or rebuilds it through createDatum, which reads each file with purposeStr, getFilename and
' getTime. Both fill the shared fileProfs array and show it through listShow. strigSearch copies
' the entries whose titles hold every search word into a new array and shows that, and selecting a
' row opens the file by rebuilding its path from tergetFolder, the name column and extentioonName.
' The byte offset, length, last folder, extension and window bounds persist in the registry
' between runs, and a search needs fileProfs filled first.
Imports System.IO
Imports sxdsearch.ImeComposition

Public Class Form1
    ''' <summary>
    ''' Compared with the ID stored by SaveSetting under the editReg section; any other value,
    ''' including none, keeps createDatum's file count capped at limitCnt.
    ''' </summary>
    Private Const regNo As String = "SX825268"
    ''' <summary>
    ''' Section name for GetSetting and SaveSetting; the registry path passed to clsRegistly uses
    ''' the same binary_search key, so both sets of values sit under one program entry.
    ''' </summary>
    Private Const appName As String = "binary_search"
    ''' <summary>
    ''' Caption used for the confirmation and notice dialogs.
    ''' </summary>
    Private Const nicName As String = "タイトルドリッパ"
    ''' <summary>
    ''' One indexed file. fp holds the full path when built by createDatum and an empty string when
    ''' loaded by readDatum, fn the name without its extension, tn the title text and tm the
    ''' last-write date; list rows show fn, tm and tn in that order.
    ''' </summary>
    Private Structure profileDatum
        Dim fp As String
        Dim fn As String
        Dim tn As String
        Dim tm As String
    End Structure
    ''' <summary>
    ''' createDatum keeps only this many files when the stored ID does not match regNo; indexFolder
    ''' and createDatum both put the number in their notice.
    ''' </summary>
    Dim limitCnt As Int16 = 50           '試用中の読み込み制限件数
    ''' <summary>
    ''' Extension without the dot; createDatum builds the pattern "*." plus this value and
    ''' ListView1_MouseUp appends it to rebuild a file path, so the default "*" matches every file
    ''' when indexing and leads to the message in ListView1_MouseUp when opening.
    ''' </summary>
    Dim extentioonName As String         '指定された拡張子

    ''' <summary>
    ''' Built in Form1_Load from TextBox1 and TextBox2 and enabled only while TextBox1 has focus.
    ''' </summary>
    Private yomiConv As ImeYomiConversion
    ''' <summary>
    ''' Set when TextBox1 gets focus and cleared when TextBox2 changes; Enter in TextBox1 starts a
    ''' search only while it is False.
    ''' </summary>
    Private imeFLg As Boolean

    ''' <summary>
    ''' Full index for the current folder, filled by createDatum or readDatum; strigSearch reads it
    ''' but shows matches from a separate array, so each search filters the whole index again.
    ''' </summary>
    Dim fileProfs() As profileDatum      '検索の対象のタイトル集
    ''' <summary>
    ''' Folder picked in indexFolder; the cache file path, the first line of the cache and each
    ''' rebuilt path for opening all come from it.
    ''' </summary>
    Dim tergetFolder As String           'プロフファイルの置き場所?
    Private wordInfo() As Int16

    ''' <summary>
    ''' Native HTML Help entry point; called only by the help menu item to open helpfile.chm.
    ''' </summary>
    Private Declare Function HTMLHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" _
                        (ByVal hwnd As Integer, _
                        ByVal lpHelpFile As String, _
                        ByVal wCommand As Integer, _
                        ByVal dwData As Integer) _
                        As Integer
    ''' <summary>
    ''' Command 0 asks HtmlHelp to display a topic; with dwData 0 no topic is named, so the file
    ''' opens at its default page.
    ''' </summary>
    Private Const HH_DISPLAY_TOPIC As Short = &H0S

    '--------------------------------------------------------
    'プロジェクト名 : sxdsearchdotnet
    'ファイル名    : Form1.vb
    '--------------------------------------------------------
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Created first so the TextBox1 focus handlers have an object to switch on and off.
        yomiConv = New ImeYomiConversion(TextBox1, TextBox2)

        ' Builds the four list columns before any data is shown.
        listClear()

        Try
            ' Any exception from reading, converting or assigning the stored value drops into the
            ' Catch and the offset starts at 0.
            NumericUpDown1.Value = CShort(clsRegistly.readReg("CurrentUser", "Software\VB and VBA Program Settings\binary_search", "setting", "start"))
        Catch ex As Exception
            NumericUpDown1.Value = 0
        End Try

        Try
            ' Same fallback for the byte length; a 0 here later makes indexFolder refuse to index
            ' until the user sets it.
            NumericUpDown2.Value = clsRegistly.readReg("CurrentUser", "Software\VB and VBA Program Settings\binary_search", "setting", "distance")
        Catch ex As Exception
            NumericUpDown2.Value = 0
        End Try

        ' Window bounds come from the values closingOperate and the exit menu save; the defaults
        ' place a 600 by 400 window at 10,10 when nothing is stored.
        Me.Top = GetSetting(appName, "form_pos", "top", 10)
        Me.Left = GetSetting(appName, "form_pos", "left", 10)
        Me.Width = GetSetting(appName, "form_pos", "width", 600)
        Me.Height = GetSetting(appName, "form_pos", "height", 400)

        ' Assigning TextBox3 fires TextBox3_TextChanged, which saves the same value back and sets
        ' extentioonName again.
        extentioonName = GetSetting(appName, "seting", "extention", "*")
        TextBox3.Text = extentioonName
        ' The bar is shown only while indexing, loading or searching.
        ProgressBar1.Visible = False

    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Passing e lets closingOperate cancel the close when the user declines.
        closingOperate(e)
    End Sub

    ''' <summary>
    ''' e is untyped, so the e.Cancel assignment binds late to the CancelEventArgs at run time.
    ''' </summary>
    Private Sub closingOperate(ByVal e)
        Dim rVal As Int16
        rVal = MsgBox("終了しますか？", MsgBoxStyle.OkCancel, nicName)
        ' The window bounds are saved before End stops the application.
        If rVal = MsgBoxResult.Ok Then
            SaveSetting(appName, "form_pos", "top", Me.Top)
            SaveSetting(appName, "form_pos", "left", Me.Left)
            SaveSetting(appName, "form_pos", "width", Me.Width)
            SaveSetting(appName, "form_pos", "height", Me.Height)
            End
        Else
            ' Cancel keeps the form open and nothing is saved.
            e.Cancel = True
        End If
    End Sub

    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter
        ' The converter works only while TextBox1 is the active control; Leave turns it off again.
        yomiConv.Enabled = True
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        imeFLg = True
    End Sub

    Private Sub TextBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        yomiConv.Enabled = False
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        ' Any change to TextBox2 clears the flag, so the next Enter in TextBox1 runs a search.
        imeFLg = False
    End Sub

    '--------------------------------------------------------
    '機能        : 実行ファイル格納フォルダを出す
    '戻り値      : 文字列(実行ファイルフォルダ名)
    '--------------------------------------------------------
    Function GetAppPath() As String
        ' Location is the full path of the running assembly; only its folder plus a trailing
        ' backslash is returned, so callers append a bare file name such as helpfile.chm.
        Return Path.GetDirectoryName( _
            Reflection.Assembly.GetExecutingAssembly.Location) & "\"
    End Function

    '--------------------------------------------------------
    '機能        :ファイルから任意へ指定の文字列を読みとる
    '引数 (IN)   :"fileName" テキストファイル名
    '           :"topByte" 検索開始位置
    '           :"distanceByte" 文字列を切り出すバイト数
    '           :"coadtype" 改行コードタイプ 0:SJS 1:JIS 2:EUC
    '戻り値      :文字列(改行はスペース)
    '備考        :返却するのは(topByte)～(distanceByte)の文字列
    '           :含まれる改行は半角スペースに置き換える
    '--------------------------------------------------------
    Private Function purposeStr(ByVal fileName As String, ByVal topByte As Int16, _
                                ByVal distanceByte As Int16, ByVal coadType As Int16) As String
        If File.Exists(fileName) Then
            Dim fs As New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read) 'ファイルを開く
            ' A zero-length file returns an empty string. A missing file returns Nothing, by
            ' reaching the end of the function.
            If fs.Length = 0 Then
                fs.Close()
                Return ""
            End If
            ' The upper bound is fs.Length - 1, so the array holds exactly the file's bytes.
            Dim rdbyte(fs.Length - 1) As Byte 'Byte型配列
            fs.Read(rdbyte, 0, fs.Length) 'ファイルを読み込む

            fs.Close()
            ' Fixed at distanceByte bytes; positions not filled stay 0 and decode to NUL
            ' characters, which createDatum strips before writing the cache.
            Dim sendbyte(distanceByte - 1) As Byte
            ' un is the next write position in sendbyte; ln turns True at the first non-zero byte.
            Dim un As Int16 = 0
            Dim ln As Boolean = False
            ' Copies at most distanceByte bytes starting at offset topByte. Leading zero bytes are
            ' skipped, the first non-zero byte starts the copy and the next zero byte ends it.
            ' Example: topByte 10, distanceByte 4 and bytes 00 41 42 00 at offsets 10 to 13 give
            ' sendbyte 41 42 00 00. Offsets past the end of the file are not read, so a short
            ' file gives only the bytes it holds.
            For i As Int16 = topByte To Math.Min(topByte - 1 + distanceByte, rdbyte.Length - 1)
                If rdbyte(i) <> 0 And ln = False Then
                    ln = True
                    sendbyte(un) = rdbyte(i)
                    un = un + 1
                ElseIf rdbyte(i) <> 0 And ln = True Then
                    sendbyte(un) = rdbyte(i)
                    un = un + 1
                ElseIf rdbyte(i) = 0 And ln = True Then
                    Exit For
                End If
            Next
            Dim strRetorn As String
            ' Code page 932 is Shift_JIS, 50220 is ISO-2022-JP and 20932 is EUC-JP; any other
            ' coadType gives an empty string. createDatum always passes 0.
            If coadType = 0 Then
                strRetorn = System.Text.Encoding.GetEncoding(932).GetString(sendbyte) 'SJS
            ElseIf coadType = 1 Then
                strRetorn = System.Text.Encoding.GetEncoding(50220).GetString(sendbyte) 'JIS
            ElseIf coadType = 2 Then
                strRetorn = System.Text.Encoding.GetEncoding(20932).GetString(sendbyte) 'EUC
            Else
                strRetorn = ""
            End If
            ' CRLF is replaced first so a Windows line break becomes one space rather than two; a
            ' lone CR or LF then becomes a space too. Example: "ab", CRLF, "cd" gives "ab cd".
            Return strRetorn.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
        End If
    End Function

    '--------------------------------------------------------
    '機能        : ファイルの日時をyy/mm/ddの表記で得る
    '引数 (IN)   :"fileName" ファイル名
    '戻り値      :文字列(yy/mm/dd)
    '--------------------------------------------------------
    Private Function getTime(ByVal fileName As String) As String
        ' A missing file skips the body and the function returns Nothing.
        If File.Exists(fileName) Then
            Dim dt As System.DateTime = System.IO.File.GetLastWriteTime(fileName)
            Debug.WriteLine(dt)
            ' Builds year/month/day with the year as Year.ToString gives it; month and day are
            ' padded to two digits, so month 7 gives "07" and day 5 gives "05".
            Dim dayStr As String = dt.Year.ToString
            Dim monethStr As String = dt.Month.ToString '月
            If monethStr.Length = 1 Then monethStr = "0" & monethStr
            dayStr = dayStr & "/" & monethStr

            Dim dtStr As String = dt.Day '日
            If dtStr.Length = 1 Then dtStr = "0" & dtStr
            dayStr = dayStr & "/" & dtStr
            Return dayStr
        End If
    End Function

    '--------------------------------------------------------
    '機能        : 検索対象のフォルダ選択
    '--------------------------------------------------------
    Private Sub indexFolder()
        ' The cap is applied later only in createDatum; a cache loaded by readDatum is not
        ' trimmed.
        Dim idate As String = GetSetting(appName, "editReg", "ID", "")
        If idate <> regNo Then
            MessageBox.Show("試用中のデータ読み込みは " & limitCnt.ToString & " までに制限されています" & vbCrLf _
            & vbCrLf _
            & "　登録いただけると制限は解除されます", "試用中です", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' A length of 0 would make purposeStr copy no bytes and leave every title empty, so
        ' indexing is refused until NumericUpDown2 is set.
        If NumericUpDown2.Value = 0 Then
            MessageBox.Show("読み取り位置を設定下さい", nicName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Dim folderRt As String
            ' Cleared first so a cancelled dialog leaves no folder from the previous run.
            tergetFolder = ""
            ProgressBar1.Value = 0
            ListBox1.Items.Clear()
            FolderBrowserDialog1.Description = "フォルダを指定してください。"
            ' The last chosen folder is reopened; with none stored the dialog starts at the
            ' desktop.
            folderRt = clsRegistly.readReg("CurrentUser", "Software\VB and VBA Program Settings\binary_search", "setting", "readfolder")

            If folderRt = "" Then
                FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop
                FolderBrowserDialog1.SelectedPath = Environment.GetFolderPath( _
                                                    Environment.SpecialFolder.DesktopDirectory)
            Else
                FolderBrowserDialog1.SelectedPath = folderRt
            End If

            FolderBrowserDialog1.ShowNewFolderButton = True
            ' Only an OK result stores the folder for next time; Cancel shows a notice and returns
            ' before the progress bar appears.
            If FolderBrowserDialog1.ShowDialog(Me) = DialogResult.OK Then
                tergetFolder = FolderBrowserDialog1.SelectedPath
                clsRegistly.writeReg("CurrentUser", "Software\VB and VBA Program Settings\binary_search", "setting", "readfolder", tergetFolder)
            Else
                MessageBox.Show("正しくフォルダを選択ください", nicName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ProgressBar1.Visible = True

            ' The cache file sits in the indexed folder itself, so each folder keeps its own
            ' index.
            Dim dataFile As String = tergetFolder & "\datum.sh"
            If File.Exists(dataFile) Then
                If MessageBox.Show("データベースファイル[" & dataFile & "]は存在します。" _
                                & vbCrLf & _
                                "　既存のデータを使いますか？" _
                                , nicName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' Yes reuses the saved titles without reading any indexed file; No rebuilds
                    ' the index and overwrites the cache.
                    readDatum()
                Else
                    createDatum()
                End If
            Else
                createDatum()
            End If
        End If

    End Sub

    '--------------------------------------------------------
    '機能        : 対象物の走査とタイトルの取得
    '       : 制限がある場合はデータの数に影響
    '--------------------------------------------------------
    Private Sub createDatum()

        ' filesArry holds the path strings from GetAllFiles; fileProps wraps each one in a
        ' fileProp so the set can be sorted.
        Dim filesArry As New System.Collections.ArrayList                         '検索された文書の格納場所
        Dim fileProps As New System.Collections.ArrayList
        Dim crSet As Int16
        ' GetAllFiles scans only the chosen folder, not its subfolders; with the default extension
        ' "*" the pattern is "*.*".
        GetAllFiles(tergetFolder, "*." & extentioonName, filesArry)

        Dim idate As String = GetSetting(appName, "editReg", "ID", "")
        If idate <> regNo Then
            MessageBox.Show("試用中のデータ読み込みは " & limitCnt.ToString & " までに制限されています" & vbCrLf _
            & vbCrLf _
            & "　登録いただけると制限は解除されます", "試用中です", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Trims to the first 50 paths in the order GetFiles returned them, before sorting.
            ' Example: 120 files found, RemoveRange(50, 70) leaves 50.
            If filesArry.Count > limitCnt Then filesArry.RemoveRange(50, filesArry.Count - 50)
        End If

        Dim fProp As fileProp
        For Each fp As String In filesArry
            fileProps.Add(New fileProp(fp))
        Next

        ' ArrayList.Sort uses the fileProp instances' own IComparable ordering, which sets the
        ' order of fileProfs, the list and the cache.
        fileProps.Sort()

        ' Checked before ReDim so an empty folder shows a notice and leaves fileProfs and the list
        ' from the previous load as they were.
        If filesArry.Count = 0 Then
            MessageBox.Show("選択されている形式のデータが見当たりません", "シークエラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' One progress step per file.
        ProgressBar1.Maximum = filesArry.Count

        ReDim fileProfs(filesArry.Count - 1)
        For Each fProp In fileProps
            fileProfs(crSet).fp = fProp.fName
            ' Cuts the title at the byte offset and length from the two controls, decoded as
            ' Shift_JIS.
            fileProfs(crSet).tn = purposeStr(fProp.fName, NumericUpDown1.Value, NumericUpDown2.Value, 0)
            ' Half-width katakana runs become full-width, the same conversion strigSearch applies
            ' to the search words, so both compare in one form.
            fileProfs(crSet).tn = System.Text.RegularExpressions.Regex.Replace(fileProfs(crSet).tn, "[\uFF61-\uFF9F]+", AddressOf ReplaceCC)
            fileProfs(crSet).fn = getFilename(fProp.fName)
            fileProfs(crSet).tm = getTime(fProp.fName)
            crSet += 1
            ProgressBar1.Value += 1
            ' DoEvents lets the progress bar repaint during a long scan.
            Application.DoEvents()
        Next

        ' The list appears before the cache text is assembled and written.
        listShow(fileProfs)

        ' The cache text starts with the folder path on its own line, then one line per file as
        ' "fn:tm: :title: : :". Split on ":" that gives the name at index 0, the date at 1, a
        ' space at 2 and the title at 3, which is what readDatum reads back. A title that holds
        ' ":" spans more fields, which readDatum joins again.
        Dim prStr As String = tergetFolder
        Dim poStr As String
        For crSet = 0 To fileProfs.Length - 1
            ' NUL characters left by purposeStr's fixed-size buffer are removed so the cache holds
            ' only text.
            poStr = fileProfs(crSet).tn.Replace(vbNullChar, "")
            If prStr = "" Then
                prStr = prStr & fileProfs(crSet).fn _
                                      & ":" & fileProfs(crSet).tm _
                                      & ": :" & poStr & ": : :"
            Else
                prStr = prStr & vbNewLine & fileProfs(crSet).fn _
                                      & ":" & fileProfs(crSet).tm _
                                      & ": :" & poStr & ": : :"
            End If
        Next

        ProgressBar1.Value = 0
        ProgressBar1.Visible = False

        Dim writeFile As String = tergetFolder & "\datum.sh"
        Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
        ' False overwrites any earlier cache; Shift_JIS matches the encoding readFile uses to load
        ' it.
        My.Computer.FileSystem.WriteAllText(writeFile, prStr, False, SJIS)
    End Sub

    '--------------------------------------------------------
    '引数 (IN)   :"keyIndex"を参考にして全体を替える
    '--------------------------------------------------------
    Private Function arraySoat(ByVal keyIndex As Int16, ByVal arrayCont() As profileDatum) As profileDatum()
    End Function

    '--------------------------------------------------------
    '機能        : 半角のカタカナを全角カナに変える
    '引数 (IN)   :タイトルのテキスト読み込み
    '--------------------------------------------------------
    Private Function ReplaceCC(ByVal m As System.Text.RegularExpressions.Match) As String
        ' StrConv Wide turns each matched half-width kana into its full-width form; callers pass
        ' this as the MatchEvaluator for the range U+FF61 to U+FF9F.
        Return StrConv(m.ToString(), VbStrConv.Wide)
    End Function

    '--------------------------------------------------------
    '機能        : データファイルから配列を作る
    '引数 (IN)   :ファイル名
    '--------------------------------------------------------
    Private Sub readDatum()

        Dim dataFile As String = tergetFolder & "\datum.sh"
        ' readFile drops a final empty line.
        Dim csv() As String = readFile(dataFile)
        ProgressBar1.Maximum = csv.Length
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True
        Dim fstr() As String
        ReDim fileProfs(csv.Length - 1 - 1)
        For lp As Int16 = 1 To csv.Length - 1
            fstr = csv(lp).Split(":")
            ' The full path is not kept in the cache; ListView1_MouseUp rebuilds it from
            ' tergetFolder and the name.
            fileProfs(lp - 1).fp = ""
            ' A written line splits into seven fields when the title has no colon: name, date, a
            ' space, the title, two spaces and an empty last field. Length - 6 is the number of
            ' title fields, so 7 fields give one, and a title "a:b" gives 8 fields joined back as
            ' "a:b".
            fileProfs(lp - 1).tn = String.Join(":", fstr, 3, fstr.Length - 6)
            fileProfs(lp - 1).fn = fstr(0)
            fileProfs(lp - 1).tm = fstr(1)
            ProgressBar1.Value += 1
            Application.DoEvents()
        Next
        listShow(fileProfs)
        ProgressBar1.Value = 0
        ProgressBar1.Visible = False
    End Sub

    '--------------------------------------------------------
    '機能        : ファイルを読み込む(タイトル取得ファイル)
    '引数 (IN)   :ファイル名
    '戻り値      :読み込んだファイルを一行づつの文字列配列
    '--------------------------------------------------------
    Private Function readFile(ByVal fileName As String) As String()
        Dim lines() As String
        If File.Exists(fileName) Then
            ' Shift_JIS, the encoding createDatum writes with.
            lines = File.ReadAllLines(fileName, System.Text.Encoding.GetEncoding(932))
            ' An empty last line is dropped so readDatum does not build an entry from it.
            If lines(lines.Length - 1) = "" Then
                ReDim Preserve lines(lines.Length - 1 - 1)
            End If
            Return lines
        Else
            Return Nothing
        End If
    End Function

    '--------------------------------------------------------
    '機能        : ファイル名を無名で取得する
    '引数 (IN)   :"fileName" ファイル名 (拡張子付きフルパス)
    '戻り値      :拡張子なしファイル名
    '--------------------------------------------------------
    Private Function getFilename(ByVal fileName As String) As String
        ' Group 1 takes the last path segment up to its final dot followed by word characters.
        ' Example: "dir\report.v2.txt" gives "report.v2"; a name without an extension has no match
        ' and gives an empty string.
        Dim rgex As New System.Text.RegularExpressions.Regex("([^\\/]+)\.\w+$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim mc As System.Text.RegularExpressions.Match = rgex.Match(fileName)
        Return mc.Groups(1).Value
    End Function

    '--------------------------------------------------------
    '機能        : 検索対象抽出関数
    '引数 (IN)   :"folder" 抽出対象文書の存在するフォルダ
    '           :"searchPattern" ワイルドカード
    '引数 (IN/OUT):"files" 抽出結果
    '備考        : 指定されたフォルダから対象ファイルを抽出しfilesに返却する
    '--------------------------------------------------------
    Private Sub GetAllFiles(ByVal folder As String, ByVal searchPattern As String, _
        ByRef files As System.Collections.ArrayList)
        ' Directory.GetFiles without a SearchOption looks only at the top level of folder.
        Dim f() As String = System.IO.Directory.GetFiles( _
            folder, searchPattern)
        ' files is appended to, not replaced, so the caller starts with an empty list.
        files.AddRange(f)
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Enter And imeFLg = False Then
            strigSearch()
        End If

    End Sub

    '--------------------------------------------------------
    '備考        :この関数はなし
    '--------------------------------------------------------
    Private Sub richtextSearch(ByVal searchStr As String)
        searchStr = searchStr.Replace(ChrW(&H3000), " ") '全角スペースを半角に(暫定処理)
        Dim strs() As String = searchStr.Split(" ")

        Dim zeroLine As Boolean = False

        Dim selectSt As String
        Dim lineCntIndex As Int16
        Dim searchAnds As Boolean = True


        RichTextBox1.Clear()
        For Each selectSt In strs
            For lineCntIndex = 0 To strs.Length - 1
                If selectSt.IndexOf(strs(lineCntIndex), 0) < 0 Then
                    searchAnds = False
                    Exit For
                End If
            Next

            If searchAnds = True Then
                If zeroLine = False Then
                    RichTextBox1.SelectedText = selectSt
                    zeroLine = True
                Else
                    RichTextBox1.SelectedText = vbCrLf & selectSt
                End If
            End If
            searchAnds = True
        Next

    End Sub

    '--------------------------------------------------------
    '機能        :引数の文字列をテキストハイライトする
    '引数 (IN)   :ハイライトする文字列
    '備考        :テキストボックスが対象
    '--------------------------------------------------------
    Private Sub HighlightSelectWord(ByVal wd As String)
        wd = wd.Replace(ChrW(&H3000), " ") '全角スペースを半角に(暫定処理)
        Dim strs() As String = wd.Split(" ")
        Dim endflg As Boolean = False
        Dim holdFnt As System.Drawing.Font = RichTextBox1.SelectionFont


        '-----------------------------------------------------
        '行毎に検索文字が含まれ装飾されてる場合は削除
        'indexAry に行毎の検索文字があることを登録
        '-----------------------------------------------------

        Dim wordCnt As Int16 = strs.Length - 1
        Dim indexAry(wordCnt) As Int16
        Dim indxPotn As Int16
        Dim endPotn As Int16
        Dim gndFLg As Boolean

        RichTextBox1.SelectionStart = 0

        Do While endflg = False
            Try
                Dim findResult As Int16
                For index As Int16 = 0 To wordCnt
                    findResult = RichTextBox1.Find(strs(index), RichTextBox1.SelectionStart, RichTextBoxFinds.None)
                    indxPotn = stratIndex(findResult)
                    endPotn = endIndex(findResult)

                    If index = 0 Then
                        indexAry(index) = RichTextBox1.GetLineFromCharIndex(indxPotn)
                        gndFLg = True
                    Else
                        If indexAry(index - 1) <> RichTextBox1.GetLineFromCharIndex(indxPotn) Then
                            gndFLg = False
                            Exit For
                        End If
                    End If

                Next

                If wordInfo Is Nothing Then
                    ReDim wordInfo(0)
                    wordInfo(0) = indxPotn
                Else
                    ReDim Preserve wordInfo(wordInfo.Length)
                    wordInfo(wordInfo.Length - 1) = indxPotn
                End If
            Catch ex As Exception
                MessageBox.Show("検索されました", "完了", MessageBoxButtons.OK, MessageBoxIcon.None)
                endflg = True
                Exit Do
            End Try

            If indxPotn < 0 Then
                endflg = True
            ElseIf gndFLg = True Then
                RichTextBox1.SelectionLength = endPotn - indxPotn
                RichTextBox1.SelectionColor = Color.Red
                If RichTextBox1.SelectionFont.Bold = True Then
                    RichTextBox1.SelectionFont = New System.Drawing.Font(holdFnt.FontFamily, holdFnt.Size, FontStyle.Regular)
                Else
                    RichTextBox1.SelectionFont = New System.Drawing.Font(holdFnt.FontFamily, holdFnt.Size, FontStyle.Bold Or FontStyle.Underline)
                End If
                RichTextBox1.SelectionStart += RichTextBox1.SelectionLength
            End If


            If RichTextBox1.Text.Length <= RichTextBox1.SelectionStart Then
                endflg = True
            End If
        Loop

        seekLevel = 0 '検索のポインタをセット

        RichTextBox1.Select(wordInfo(seekLevel), 0)
        RichTextBox1.ScrollToCaret()

    End Sub


    'ポインタ値が指し示す文字のある行の左側インデックスを返す
    Private Function stratIndex(ByVal chrIndex As Int32) As Int32
        Dim lps As Int16
        Dim LineCnt As Int16
        Dim resultInt As Int32
        LineCnt = RichTextBox1.GetLineFromCharIndex(chrIndex)
        For lps = chrIndex To 0 Step -1
            If LineCnt <> RichTextBox1.GetLineFromCharIndex(lps) Then
                resultInt = lps - 1
            End If
        Next
        Return resultInt
    End Function

    'ポインタ値が指し示す文字のある行の右側インデックスを返す
    Private Function endIndex(ByVal chrIndex As Int32) As Int32
        Dim LineCnt As Int16
        Dim resultInt As Int32
        Dim lps As Int16

        LineCnt = RichTextBox1.GetLineFromCharIndex(chrIndex)
        For lps = chrIndex To RichTextBox1.Text.Length
            If LineCnt <> RichTextBox1.GetLineFromCharIndex(lps) Then resultInt = lps - 1
        Next
        Return resultInt
    End Function

    Private seekLevel As Int16

    ''' <summary>
    ''' Walks the lines of RichTextBox1 adding their lengths until the total reaches 20, then puts
    ''' the caret at the total before that line. Example: lengths 8, 7 and 10 give totals 8, 15 and
    ''' 25, so the caret goes to 15; if 20 is never reached it goes to 0.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim trunI As Int16
        Dim FLG As Int16
        RichTextBox1.Focus()
        Dim lineStrs() As String = RichTextBox1.Lines
        For pnts As Int16 = 0 To lineStrs.Length - 1
            FLG = FLG + lineStrs(pnts).Length
            If FLG >= 20 Then
                trunI = FLG - lineStrs(pnts).Length
                Exit For
            End If
        Next
        RichTextBox1.Select(trunI, 0)
        RichTextBox1.ScrollToCaret()
    End Sub


    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        seekLevel += 1
        If seekLevel > wordInfo.Length - 1 Then
            seekLevel = wordInfo.Length - 1
            MessageBox.Show("検索されました", "完了", MessageBoxButtons.OK, MessageBoxIcon.None)
        End If
        RichTextBox1.Select(wordInfo(seekLevel), 0)
        RichTextBox1.ScrollToCaret()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        seekLevel -= 1
        If seekLevel < 0 Then
            seekLevel = 0
            MessageBox.Show("検索されました", "完了", MessageBoxButtons.OK, MessageBoxIcon.None)
        End If
        RichTextBox1.Select(wordInfo(seekLevel), 0)
        RichTextBox1.ScrollToCaret()
    End Sub

    '--------------------------------------------------------
    '機能        : 検索の結果を表示する
    '引数 (IN)   : 表示対象の配列(profileDatum)
    '--------------------------------------------------------
    Private Sub listShow(ByVal catchDatum() As profileDatum)
        ' strigSearch passes Nothing when no title matches; the list then stays empty after
        ' listClear.
        If catchDatum Is Nothing Then
            Exit Sub
        End If

        With ListView1
            .Items.Clear()
            For Fcnt As Integer = 0 To catchDatum.Length - 1
                ' Column 0 holds only the check box and Fcnt is passed as the image index.
                ' Subitems 1 to 3 follow the column order set in listClear, and ListView1_MouseUp
                ' reads subitem 1 as the file name.
                .Items.Add("", Fcnt)
                .Items.Item(Fcnt).Checked = False
                .Items.Item(Fcnt).SubItems.Add(catchDatum(Fcnt).fn)
                .Items.Item(Fcnt).SubItems.Add(catchDatum(Fcnt).tm)
                .Items.Item(Fcnt).SubItems.Add(catchDatum(Fcnt).tn)
            Next
        End With
    End Sub

    '--------------------------------------------------------
    '機能        : 検索結果のリストをクリアする
    '--------------------------------------------------------
    Private Sub listClear()
        With ListView1
            ' Clear removes columns as well as items, so they are added back each time.
            .Clear()
            .View = View.Details
            .CheckBoxes = True
            .FullRowSelect = True
            .GridLines = True
            .Columns.Add("ｖ", 25, HorizontalAlignment.Left)
            .Columns.Add("ファイル名", 150, HorizontalAlignment.Left)
            .Columns.Add("更新時間", 150, HorizontalAlignment.Left)
            ' The title column takes what remains of the list width after the 25 pixel and two 150
            ' pixel columns and 5 more; a 600 pixel list gives 270.
            .Columns.Add("タイトル", ListView1.Width - 25 - 300 - 5, HorizontalAlignment.Left)
        End With
    End Sub


    '--------------------------------------------------------
    '機能        : ウィンドゥサイズの変更に伴う処理
    '--------------------------------------------------------
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim sizes As Size
        ' The list keeps a 30 pixel margin in width and 135 in height inside the form; the bar is
        ' 30 narrower than the list.
        sizes.Width = Me.Width - 30
        sizes.Height = Me.Height - 135
        ListView1.Size = sizes
        ProgressBar1.Width = sizes.Width - 30
    End Sub

    Private Sub strigSearch()
        ' Nothing to search until a folder has been indexed or loaded.
        If fileProfs Is Nothing Then
            Exit Sub
        End If
        ' Runs of half-width or full-width spaces collapse to one half-width space, so "a", a
        ' full-width space, a space and "b" split into two words.
        TextBox1.Text = (New System.Text.RegularExpressions.Regex("[ 　]+")).Replace(TextBox1.Text, " ")
        ' Same kana widening as the titles got in createDatum.
        TextBox1.Text = System.Text.RegularExpressions.Regex.Replace(TextBox1.Text, "[\uFF61-\uFF9F]+", AddressOf ReplaceCC)

        Dim fileProf() As profileDatum = Nothing
        Dim serchFLG As Boolean


        ' An empty box gives one empty word, which IndexOf finds at 0 in every title, so every
        ' entry is listed.
        Dim serchStr() As String = TextBox1.Text.Split(" ")

        ProgressBar1.Value = 0
        ProgressBar1.Visible = True

        For lps As Int16 = 0 To fileProfs.Length - 1
            serchFLG = False
            ' Every word must occur in the title; the first missing word ends the check. Example:
            ' title "abc def" with words "abc" and "xyz" fails on "xyz".
            For wordIndex As Int16 = 0 To serchStr.Length - 1
                If fileProfs(lps).tn.IndexOf(serchStr(wordIndex)) < 0 Then
                    serchFLG = False
                    Exit For
                Else
                    serchFLG = True
                End If
            Next
            If serchFLG = True Then
                ' The result grows one slot per match with ReDim Preserve, so matches keep the
                ' order of fileProfs.
                If fileProf Is Nothing Then
                    ReDim fileProf(0)
                Else
                    ReDim Preserve fileProf(fileProf.Length)
                End If
                fileProf(fileProf.Length - 1) = fileProfs(lps)
            End If
            ProgressBar1.Value += 1
            Application.DoEvents()
        Next
        ' listClear rebuilds the columns and empties the list before the filtered rows are shown.
        listClear()
        listShow(fileProf)
        ProgressBar1.Value = 0
        ProgressBar1.Visible = False
    End Sub

    Private Sub ListView1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        ' Each selected row is started through Process.Start with its rebuilt path
        ' folder\name.extension, which opens it with the program associated with that extension.
        For plc As Int16 = 0 To ListView1.Items.Count - 1
            If ListView1.Items(plc).Selected = True Then
                Try
                    System.Diagnostics.Process.Start(tergetFolder & "\" & ListView1.Items(plc).SubItems(1).Text & "." & extentioonName)
                Catch ex As Exception
                    ' Only an empty or "*" extension gets a message; other start failures pass
                    ' without one.
                    If extentioonName = "" Or extentioonName = "*" Then
                        MessageBox.Show("拡張子が指定されていません" & vbCrLf _
                                        & ChrW(&H3000) & "関連付けされている拡張子を設定ください。", _
                                        nicName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End Try
            End If
        Next
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        strigSearch()

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
    End Sub

    '--------------------------------------------------------
    '機能        : 検索開始点の設定
    '備考        : レジストリへ記録
    '--------------------------------------------------------
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        ' Saved on each change under the same key Form1_Load reads, so the offset carries over to
        ' the next run.
        clsRegistly.writeReg("CurrentUser", "Software\VB and VBA Program Settings\binary_search", "setting", "start", NumericUpDown1.Value.ToString)
    End Sub

    '--------------------------------------------------------
    '機能        : 検索する距離の設定
    '備考        : レジストリへ記録
    '--------------------------------------------------------
    Private Sub NumericUpDown2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown2.ValueChanged
        ' Same for the byte length, which indexFolder requires to be non-zero.
        clsRegistly.writeReg("CurrentUser", "Software\VB and VBA Program Settings\binary_search", "setting", "distance", NumericUpDown2.Value.ToString)
    End Sub


    '--------------------------------------------------------
    '機能        : 拡張子設定
    '--------------------------------------------------------
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' Saved on every keystroke; createDatum and ListView1_MouseUp read extentioonName at the
        ' time they run.
        SaveSetting(appName, "seting", "extention", TextBox3.Text)
        extentioonName = TextBox3.Text
    End Sub

    '--------------------------------------------------------
    '機能        : ファイルから＞フォルダから検索
    '--------------------------------------------------------
    Private Sub フォルダToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フォルダToolStripMenuItem.Click
        ' The menu item and Button1 both start indexing through the same routine.
        indexFolder()
    End Sub

    '--------------------------------------------------------
    '機能        : 終了
    '--------------------------------------------------------
    Private Sub 終了QToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了QToolStripMenuItem.Click

        Dim rVal As Int16

        ' Same save as closingOperate; here a Cancel simply returns and the form stays open.
        rVal = MsgBox("終了しますか？", MsgBoxStyle.OkCancel, nicName)
        If rVal = MsgBoxResult.Ok Then
            SaveSetting(appName, "form_pos", "top", Me.Top)
            SaveSetting(appName, "form_pos", "left", Me.Left)
            SaveSetting(appName, "form_pos", "width", Me.Width)
            SaveSetting(appName, "form_pos", "height", Me.Height)
            End
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        indexFolder()
    End Sub

    Private Sub 検索FToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 検索FToolStripMenuItem.Click
        strigSearch()
    End Sub

    Private Sub バージョンAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles バージョンAToolStripMenuItem.Click
        ' Shown modally with this form as owner.
        Dim frms As New frmRight
        frms.ShowDialog(Me)
    End Sub

    Private Sub 目次CToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 目次CToolStripMenuItem.Click
        ' Opens helpfile.chm from the executable's folder, owned by this window's handle.
        HTMLHelp(Me.Handle.ToInt32, GetAppPath() & "helpfile.chm", HH_DISPLAY_TOPIC, 0)
    End Sub
End Class
