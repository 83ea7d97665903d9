Imports System.Security.Cryptography
Imports System.Text
Imports Newtonsoft.Json

Namespace Licensing

    ''' <summary>
    ''' Protection of the local licence files, and the check of the vendor's signed licence tokens.
    ''' </summary>
    Public NotInheritable Class LicenseCrypto
        Private Sub New()
        End Sub

        ''' <summary>
        ''' The vendor's RSA public key (RSAKeyValue XML) that signs licence tokens. The repository
        ''' does not hold it, so until the vendor's build puts it here no token is accepted.
        ''' </summary>
        Private Const VendorPublicKeyXml As String = ""

        Private Const LocalPrefix As String = "L1:"
        Private Const IvLength As Integer = 16
        Private Const MacLength As Integer = 32

        ''' <summary>AES-256 with a key bound to this machine, then HMAC-SHA256 over IV and cipher text. Nothing for Nothing.</summary>
        Public Shared Function ProtectLocal(json As String) As String
            If json Is Nothing Then Return Nothing
            Dim plain As Byte() = Encoding.UTF8.GetBytes(json)
            Using aes As Aes = Aes.Create()
                aes.Key = MachineKey("enc")
                aes.GenerateIV()
                Dim cipher As Byte()
                Using enc As ICryptoTransform = aes.CreateEncryptor()
                    cipher = enc.TransformFinalBlock(plain, 0, plain.Length)
                End Using
                Dim data(IvLength + cipher.Length + MacLength - 1) As Byte
                Buffer.BlockCopy(aes.IV, 0, data, 0, IvLength)
                Buffer.BlockCopy(cipher, 0, data, IvLength, cipher.Length)
                Dim mac As Byte() = Sign(data, IvLength + cipher.Length)
                Buffer.BlockCopy(mac, 0, data, IvLength + cipher.Length, MacLength)
                Return LocalPrefix & Convert.ToBase64String(data)
            End Using
        End Function

        ''' <summary>
        ''' The JSON back; String.Empty for blank text. Throws CryptographicException when the text
        ''' was altered or was protected on another machine.
        ''' </summary>
        Public Shared Function UnprotectLocal(protectedText As String) As String
            If String.IsNullOrWhiteSpace(protectedText) Then Return String.Empty
            Dim text As String = protectedText.Trim()
            If Not text.StartsWith(LocalPrefix, StringComparison.Ordinal) Then Throw New CryptographicException("Not a protected licence file.")
            Dim data As Byte()
            Try
                data = Convert.FromBase64String(text.Substring(LocalPrefix.Length))
            Catch ex As FormatException
                Throw New CryptographicException("The licence file is damaged.", ex)
            End Try
            Dim bodyLength As Integer = data.Length - MacLength
            If bodyLength < IvLength + 16 OrElse (bodyLength - IvLength) Mod 16 <> 0 Then Throw New CryptographicException("The licence file is damaged.")
            Dim expected As Byte() = Sign(data, bodyLength)
            Dim diff As Integer = 0
            For i As Integer = 0 To MacLength - 1
                diff = diff Or (expected(i) Xor data(bodyLength + i))
            Next
            If diff <> 0 Then Throw New CryptographicException("The licence file was altered or belongs to another machine.")
            Using aes As Aes = Aes.Create()
                aes.Key = MachineKey("enc")
                Dim iv(IvLength - 1) As Byte
                Buffer.BlockCopy(data, 0, iv, 0, IvLength)
                aes.IV = iv
                Using dec As ICryptoTransform = aes.CreateDecryptor()
                    Return Encoding.UTF8.GetString(dec.TransformFinalBlock(data, IvLength, bodyLength - IvLength))
                End Using
            End Using
        End Function

        ''' <summary>
        ''' A token is base64url(payload JSON) "." base64url(RSA-SHA256 signature of those payload
        ''' bytes). Returns the payload only when the vendor's key verifies the signature; Nothing otherwise.
        ''' </summary>
        Public Shared Function VerifyAndParse(token As String) As LicensePayload
            Try
                If String.IsNullOrWhiteSpace(token) OrElse String.IsNullOrWhiteSpace(VendorPublicKeyXml) Then Return Nothing
                Dim parts As String() = token.Trim().Split("."c)
                If parts.Length <> 2 Then Return Nothing
                Dim payloadBytes As Byte() = FromBase64Url(parts(0))
                Dim signature As Byte() = FromBase64Url(parts(1))
                Using rsa As New RSACryptoServiceProvider()
                    rsa.PersistKeyInCsp = False
                    rsa.FromXmlString(VendorPublicKeyXml)
                    If Not rsa.VerifyData(payloadBytes, signature, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1) Then Return Nothing
                End Using
                Return JsonConvert.DeserializeObject(Of LicensePayload)(Encoding.UTF8.GetString(payloadBytes))
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Private Shared Function MachineKey(purpose As String) As Byte()
            Using sha As SHA256 = SHA256.Create()
                Return sha.ComputeHash(Encoding.UTF8.GetBytes("PointOfSale_System.Licensing|" & purpose & "|" & MachineFingerprint.Get_()))
            End Using
        End Function

        Private Shared Function Sign(data As Byte(), count As Integer) As Byte()
            Using hmac As New HMACSHA256(MachineKey("mac"))
                Return hmac.ComputeHash(data, 0, count)
            End Using
        End Function

        Private Shared Function FromBase64Url(text As String) As Byte()
            Dim s As String = text.Replace("-"c, "+"c).Replace("_"c, "/"c)
            Select Case s.Length Mod 4
                Case 2 : s &= "=="
                Case 3 : s &= "="
            End Select
            Return Convert.FromBase64String(s)
        End Function
    End Class

End Namespace
