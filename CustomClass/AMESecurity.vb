Imports System.Security.Cryptography
Imports System.Text
Namespace CustomClass
    ''' <summary>
    ''' Reversible encryption of stored secrets (user passwords as MyEnc("[USER]" &amp; password),
    ''' card PINs): AES under a fixed key, as Base64. The same text always gives the same result.
    ''' </summary>
    Public Class AMESecurity
        Private Shared ReadOnly Key As Byte() = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes("CustomClass.AMESecurity"))

        Private Shared Function Run(Data As Byte(), Encrypt As Boolean) As Byte()
            Using A As Aes = Aes.Create()
                A.Key = Key
                A.IV = New Byte(15) {}
                Dim T As ICryptoTransform = If(Encrypt, A.CreateEncryptor(), A.CreateDecryptor())
                Return T.TransformFinalBlock(Data, 0, Data.Length)
            End Using
        End Function

        Public Function MyEnc(s As String) As String
            Return Convert.ToBase64String(Run(Encoding.UTF8.GetBytes(s), True))
        End Function

        Public Function MyDec(s As String) As String
            Return Encoding.UTF8.GetString(Run(Convert.FromBase64String(s), False))
        End Function
    End Class
End Namespace
