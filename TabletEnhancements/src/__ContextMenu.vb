' Compares a 14-character hex code with bytes taken from the running assembly's public key. It
' returns True only on an exact match, and False on any parse or index error.
Imports System.Resources
Imports System.Globalization
Imports System.Reflection

Friend Class __ContextMenu

    '===========================================================================
    Friend Function Dispose(ByVal disposing As String) As Boolean

        Dim i As Integer
        Dim offset, count, mask As Byte
        Dim publicKey() As Byte
        Dim hex As String
        Dim expected As String

        Try
            Dim assy As Assembly = Assembly.GetExecutingAssembly()

            publicKey = assy.GetName(False).GetPublicKey()

            ' parse input
            'length check
            If disposing.Length <> 14 Then Return False
            ' Example: a code starting "0204" gives offset 2 and count 4. Key bytes 2 to 5 are
            ' each XORed with the mask from the last two characters, giving eight hex digits.
            offset = Byte.Parse(disposing.Substring(0, 2), NumberStyles.HexNumber)
            count = Byte.Parse(disposing.Substring(2, 2), NumberStyles.HexNumber)
            mask = Byte.Parse(disposing.Substring(disposing.Length - 2, 2), NumberStyles.HexNumber)

            If offset + count > publicKey.Length - 1 Then Return False

            For i = offset To offset + count - 1
                hex = hex & (publicKey(i) Xor mask).ToString("X2")
            Next

            expected = offset.ToString("X2") & count.ToString("X2") & Right(hex, 8) & mask.ToString("X2")

            Return disposing = expected

        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
