Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' Runs Form1 on an STA thread of its own, as the program does, and answers the modal dialogs
''' that a user's step opens.
''' </summary>
Friend Module Ui
    Friend Const SettingsKey As String = "Software\VB and VBA Program Settings\binary_search"

    ''' <summary>Starts from a clean settings store, then runs body on a shown Form1.</summary>
    Sub WithForm(ByVal body As Action(Of Form1))
        Registry.CurrentUser.DeleteSubKeyTree(SettingsKey, False)
        OnUiThread(Sub()
                       Using f As New Form1
                           f.Show()
                           body(f)
                       End Using
                   End Sub)
    End Sub

    Sub OnUiThread(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' Takes the step and answers each modal dialog it opens with the next answer (Cancel when
    ''' none is left); gives back what each dialog said.
    ''' </summary>
    Function Answer(ByVal userStep As Action, ByVal ParamArray answers() As DialogResult) As List(Of String)
        Dim said As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 20}
        AddHandler timer.Tick, Sub()
                                   For Each dialog As Form In Application.OpenForms
                                       If dialog.Modal AndAlso seen.Add(dialog) Then
                                           said.Add(Words(dialog))
                                           dialog.DialogResult = If(said.Count <= answers.Length, answers(said.Count - 1), DialogResult.Cancel)
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            userStep()
        Finally
            timer.Dispose()
        End Try
        Return said
    End Function

    ' A message box's text; for another dialog, its caption and labels.
    Private Function Words(ByVal dialog As Form) As String
        Dim text As FieldInfo = dialog.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If text IsNot Nothing Then Return text.GetValue(dialog)
        Return dialog.Text & vbLf & String.Join(vbLf, dialog.Controls.OfType(Of Label).Select(Function(l) l.Text))
    End Function

    ''' <summary>Sets the byte window [2, 22) and the extension on Form1.</summary>
    Sub Ready(ByVal f As Form1, ByVal extension As String)
        f.NumericUpDown1.Value = 2
        f.NumericUpDown2.Value = 20
        f.TextBox3.Text = extension
    End Sub

    ''' <summary>Indexes folder with Form1's button, the dialog preselecting it as the last folder.</summary>
    Function Index(ByVal f As Form1, ByVal folder As String, ByVal ParamArray answers() As DialogResult) As List(Of String)
        clsRegistly.writeReg("CurrentUser", SettingsKey, "setting", "readfolder", folder)
        Return Answer(Sub() f.Button1.PerformClick(), answers)
    End Function

    ''' <summary>A new folder holding name.extension files whose title starts at byte 2.</summary>
    Function Folder(ByVal extension As String, ByVal ParamArray nameTitles() As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sxdsearch-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        For i As Integer = 0 To nameTitles.Length - 1 Step 2
            Put(Path.Combine(dir, nameTitles(i) & "." & extension), nameTitles(i + 1), 30)
        Next
        Return dir
    End Function

    ''' <summary>Writes "##", the title in Shift_JIS and zeros up to size bytes.</summary>
    Sub Put(ByVal file As String, ByVal title As String, ByVal size As Integer)
        Dim bytes As New List(Of Byte)(Text.Encoding.ASCII.GetBytes("##"))
        bytes.AddRange(Text.Encoding.GetEncoding(932).GetBytes(title))
        Do While bytes.Count < size
            bytes.Add(0)
        Loop
        IO.File.WriteAllBytes(file, bytes.ToArray)
    End Sub

    ''' <summary>Raises an event of the control as a user's key or mouse does, through its On method.</summary>
    Sub Raise(ByVal c As Control, ByVal onMethod As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(onMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>The list's rows as "name title".</summary>
    Function Rows(ByVal f As Form1) As String()
        Return f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text & " " & i.SubItems(3).Text.TrimEnd(ChrW(0))).ToArray
    End Function
End Module
