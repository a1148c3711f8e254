Namespace ImeComposition

    '--------------------------------------------------------
    '機能        : IME で確定した文字列の読みを取り出す
    '備考        : 有効な間は入力ボックスのウィンドウメッセージを見て、
    '           : 確定した読みを読みボックスに追加する
    '--------------------------------------------------------
    Public Class ImeYomiConversion
        Inherits NativeWindow

        Private Const WM_IME_COMPOSITION As Integer = &H10F
        ''' <summary>
        ''' LParam bit meaning that a finished reading can be fetched from the input context.
        ''' </summary>
        Private Const GCS_RESULTREADSTR As Integer = &H200

        Private Declare Function ImmGetContext Lib "imm32.dll" (ByVal hWnd As IntPtr) As IntPtr
        Private Declare Function ImmReleaseContext Lib "imm32.dll" (ByVal hWnd As IntPtr, ByVal hIMC As IntPtr) As Boolean
        Private Declare Function ImmGetCompositionStringW Lib "imm32.dll" _
                            (ByVal hIMC As IntPtr, ByVal dwIndex As Integer, _
                            ByVal lpBuf() As Byte, ByVal dwBufLen As Integer) As Integer

        Private inputBox As TextBox
        Private yomiBox As TextBox

        Public Sub New(ByVal inputBox As TextBox, ByVal yomiBox As TextBox)
            Me.inputBox = inputBox
            Me.yomiBox = yomiBox
        End Sub

        Public Property Enabled() As Boolean
            Get
                ' True exactly while this NativeWindow holds a handle, so it always matches the
                ' real subclassing state.
                Return Handle <> IntPtr.Zero
            End Get
            Set(ByVal value As Boolean)
                ' An unchanged value returns early, so the handle is never assigned twice or
                ' released when nothing is assigned.
                If value = Enabled Then Return
                If value Then
                    ' Subclasses the input box, so its messages pass through WndProc below before
                    ' the box's own handling.
                    AssignHandle(inputBox.Handle)
                Else
                    ReleaseHandle()
                End If
            End Set
        End Property

        Protected Overrides Sub WndProc(ByRef m As Message)
            If m.Msg = WM_IME_COMPOSITION AndAlso (m.LParam.ToInt32 And GCS_RESULTREADSTR) <> 0 Then
                Dim hIMC As IntPtr = ImmGetContext(m.HWnd)
                ' The first call passes no buffer and returns the size in bytes. The text is
                ' UTF-16, so a three-character reading gives 6 and buf(0 To 5).
                Dim size As Integer = ImmGetCompositionStringW(hIMC, GCS_RESULTREADSTR, Nothing, 0)
                ' Zero, or a negative error code, appends nothing.
                If size > 0 Then
                    Dim buf(size - 1) As Byte
                    ImmGetCompositionStringW(hIMC, GCS_RESULTREADSTR, buf, size)
                    ' AppendText adds to the end, so readings from successive compositions
                    ' accumulate in yomiBox.
                    yomiBox.AppendText(System.Text.Encoding.Unicode.GetString(buf))
                End If
                ' Released whether or not text was appended.
                ImmReleaseContext(m.HWnd, hIMC)
            End If
            ' Always forwarded, so the input box still handles the composition itself.
            MyBase.WndProc(m)
        End Sub
    End Class
End Namespace
