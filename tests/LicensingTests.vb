Imports System.Security.Cryptography
Imports System.Text
Imports Newtonsoft.Json
Imports PointOfSale_System.Licensing

' The licence's hold on one machine: its fingerprint, the protected local licence file, and the
' signed activation token.
Public Class LicensingTests

    <Fact>
    Public Sub FingerprintIsStableForThisMachine()
        ' The fingerprint is 32 upper-case hex digits and repeats on a second call.
        Dim fp = MachineFingerprint.Get_()
        Assert.Matches("^[0-9A-F]{32}$", fp)
        Assert.Equal(fp, MachineFingerprint.Get_())
        ' The display form splits the 32 digits into eight dash-separated groups of four; removing
        ' the dashes gives the fingerprint back.
        Assert.Matches("^([0-9A-F]{4}-){7}[0-9A-F]{4}$", MachineFingerprint.GetDisplay())
        Assert.Equal(fp, MachineFingerprint.GetDisplay().Replace("-", ""))
    End Sub

    <Fact>
    Public Sub AlteredLocalLicenceIsRefused()
        ' As LicenseStore.Save writes it and LicenseStore.Load reads it.
        Dim json = JsonConvert.SerializeObject(New LicenseStore.LocalLicense With {.Token = "abc.def", .TenantId = 7, .LastSeenUtc = Date.UtcNow})
        ' The protected text round-trips to the JSON exactly and does not carry the token in
        ' readable form.
        Dim stored = LicenseCrypto.ProtectLocal(json)
        Assert.DoesNotContain("abc.def", stored)
        Assert.Equal(json, LicenseCrypto.UnprotectLocal(stored))

        ' The stored text is a three-character prefix ("L1:", as the bad inputs below show)
        ' followed by base64. The loop flips the lowest bit of each byte in turn, and every
        ' single-byte change must be refused.
        Dim data = Convert.FromBase64String(stored.Substring(3))
        For i = 0 To data.Length - 1
            Dim altered = CType(data.Clone(), Byte())
            altered(i) = altered(i) Xor CByte(1)
            Dim text = stored.Substring(0, 3) & Convert.ToBase64String(altered)
            Assert.Throws(Of CryptographicException)(Function() LicenseCrypto.UnprotectLocal(text))
        Next
        ' Also refused with CryptographicException rather than a format error: unprotected JSON
        ' with no prefix, a payload one byte short, and a body that is not base64.
        For Each bad In {json, "L1:" & Convert.ToBase64String(data, 0, data.Length - 1), "L1:not base64!"}
            Assert.Throws(Of CryptographicException)(Function() LicenseCrypto.UnprotectLocal(bad))
        Next
    End Sub

    <Fact>
    Public Sub UnsignedOrForgedTokenActivatesNothing()
        ' A local-activation payload for this machine that expires in five years, so only the
        ' signature can make it fail.
        Dim payload = JsonConvert.SerializeObject(New LicensePayload With {
            .Kind = LocalActivation.LocalKind, .Fingerprint = MachineFingerprint.Get_(), .ExpiresAtUtc = Date.UtcNow.AddYears(5)})
        ' Base64url form of the payload: the padding is dropped and + and / become - and _.
        Dim body = Convert.ToBase64String(Encoding.UTF8.GetBytes(payload)).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
        Dim forged = Convert.ToBase64String(New Byte(255) {}).TrimEnd("="c)
        ' Three shapes are tried: no signature part, an empty part after the dot, and the 256-byte
        ' part the test builds. Each must parse to Nothing, fail Redeem with a non-empty message,
        ' and leave Current as Nothing.
        For Each token In {body, body & ".", body & "." & forged}
            Assert.Null(LicenseCrypto.VerifyAndParse(token))
            Dim message As String = Nothing
            Assert.False(LocalActivation.Redeem(token, message))
            Assert.NotEmpty(message)
            Assert.Null(LocalActivation.Current)
        Next
    End Sub
End Class
