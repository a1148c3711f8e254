'--------------------------------------------------------
'機能        : 走査したファイル一件(ファイル名順に並ぶ)
'--------------------------------------------------------
Public Class fileProp
    Implements IComparable

    Public fName As String      'フルパス

    Public Sub New(ByVal path As String)
        fName = path
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' Culture-sensitive comparison of full paths, which gives the name order; obj must be a
        ' fileProp or CType throws.
        Return String.Compare(fName, CType(obj, fileProp).fName)
    End Function
End Class
