' Converts between byte arrays and strings one character per byte through the Visual Basic Chr and
' Asc functions, so index i of the array matches index i of the string.
Imports vb = Microsoft.VisualBasic

Public Module HexideStrings
    Public Function getRealStringFromBytes(ByRef Bytes() As Byte) As String
        Dim _MineChar() As Char
        ' A missing array and an empty array both give vbNullString.
        If Bytes Is Nothing Then Return vbNullString
        If (Bytes.Length = 0) Then Return vbNullString
        ReDim _MineChar(Bytes.Length - 1)
        Dim _T As Integer
        For _T = 0 To Bytes.Length - 1
            _MineChar(_T) = vb.Chr(Bytes(_T))
        Next
        Return New String(_MineChar)
    End Function
    Public Function getBytesFromRealString(ByRef Input As String) As Byte()
        Dim Bytes() As Byte
        ' An empty string gives Nothing rather than an empty array.
        If (Input.Length = 0) Then Return Nothing
        ReDim Bytes(Input.Length - 1)
        Dim MineChar() As Char
        MineChar = Input.ToCharArray
        Dim _T As Integer
        For _T = 0 To (MineChar.Length - 1)
            Bytes(_T) = vb.Asc(MineChar(_T))
        Next
        Return Bytes
    End Function
End Module
