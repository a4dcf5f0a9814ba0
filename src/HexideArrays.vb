''' <summary>
''' Array helpers: one checks that an array is non-null and non-empty; the other appends an item.
''' </summary>
Public Module HexideArrays

    Public Function isArraySafe(ByRef Arr As System.Array) As Boolean

        If Arr Is Nothing Then

            Return False

        ElseIf Arr.Length < 1 Then

            Return False

        Else

            Return True

        End If

    End Function

    Public Sub addToArray(Of T)(ByRef Arr() As T, ByRef Item As T)

        If (Arr Is Nothing) Then

            ReDim Arr(0)

        Else

            ' This grows the array by one; for example, length 3 becomes indexes 0 to 3, and the
            ' item fills the last slot.
            ReDim Preserve Arr(Arr.Length)

        End If

        Arr(Arr.Length - 1) = Item

    End Sub

End Module
