'--------------------------------------------------------
'機能        : レジストリの読み書き
'備考        : 値は <hive>\<key>\<section> の name に文字列で置く
'--------------------------------------------------------
Public Class clsRegistly

    Private Shared Function openKey(ByVal hive As String) As RegistryKey
        ' hive is an enum name such as "CurrentUser"; an unknown name makes Enum.Parse throw.
        Return RegistryKey.OpenBaseKey([Enum].Parse(GetType(RegistryHive), hive), RegistryView.Default)
    End Function

    '戻り値      : 文字列(値がなければ "")
    Public Shared Function readReg(ByVal hive As String, ByVal key As String, _
                                   ByVal section As String, ByVal name As String) As String
        Dim rk As RegistryKey = openKey(hive).OpenSubKey(key & "\" & section)
        ' A missing key or section gives "" instead of Nothing, as does a missing name through
        ' GetValue's default.
        If rk Is Nothing Then Return ""
        Dim value As Object = rk.GetValue(name, "")
        rk.Close()
        Return value.ToString
    End Function

    Public Shared Sub writeReg(ByVal hive As String, ByVal key As String, _
                               ByVal section As String, ByVal name As String, ByVal value As String)
        ' CreateSubKey opens or creates the whole key\section path, so the first write needs no
        ' setup.
        Dim rk As RegistryKey = openKey(hive).CreateSubKey(key & "\" & section)
        rk.SetValue(name, value)
        rk.Close()
    End Sub
End Class
