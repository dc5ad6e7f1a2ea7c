' Encrypts the tokens the program puts into mail links and web requests.
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' 文字列の暗号化。
''' </summary>
''' <remarks>
''' AES-256 (CBC, PKCS7)。鍵はパスフレーズから PBKDF2 (SHA-1, 1000 回) で作る。
''' 結果は IV (16 バイト) + 暗号文を URL で使える Base64 (「+」「/」を「-」「_」に、「=」なし) にしたもの。
''' </remarks>
Public NotInheritable Class Cryptic

    Private Const PassPhrase As String = "Belmeren.Tools.Utilities.Cryptic"
    Private Shared ReadOnly Salt As Byte() = Encoding.ASCII.GetBytes("Belmeren")

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 文字列 (UTF-8) を暗号化して返す。
    ''' </summary>
    Public Shared Function Encrypt(value As String) As String
        If value Is Nothing Then Throw New ArgumentNullException(NameOf(value))

        Using aes As Aes = Aes.Create()
            Using key As New Rfc2898DeriveBytes(PassPhrase, Salt, 1000)
                aes.Key = key.GetBytes(32)
            End Using
            aes.GenerateIV()
            aes.Mode = CipherMode.CBC
            aes.Padding = PaddingMode.PKCS7

            Dim plain = Encoding.UTF8.GetBytes(value)
            Using encryptor = aes.CreateEncryptor()
                Dim cipher = encryptor.TransformFinalBlock(plain, 0, plain.Length)
                Dim data(aes.IV.Length + cipher.Length - 1) As Byte
                Buffer.BlockCopy(aes.IV, 0, data, 0, aes.IV.Length)
                Buffer.BlockCopy(cipher, 0, data, aes.IV.Length, cipher.Length)
                Return Convert.ToBase64String(data).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
            End Using
        End Using
    End Function

End Class
