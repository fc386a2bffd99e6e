' Stand-in for the outside library TobyEmden.Security.Encryption (its Crypto class), which no registry serves.
' Written from the calls of 004_SimpleEncryptor's Form1 only, doing the real work with System.Security.Cryptography.
' Hashes: the digest of the UTF-8 text or of the file. Ciphers (Rijndael, Triple-DES, RC2, DES): key and IV from the
' password in Key (PBKDF2 with a random salt kept before the data, and a check value so that another password fails).
' RSA: a 1024-bit key pair derived from the password alone, OAEP in 86-byte blocks. Base-64: the data in Base-64
' whatever the encoding. RNG: as many random bytes as the input has; cannot decrypt. DSA signs and cannot encrypt:
' it fails. Encrypted output is text, hex or Base-64 as chosen, for strings and files alike.
Imports System.IO
Imports System.Numerics
Imports System.Security.Cryptography
Imports System.Text

Namespace TobyEmden.Security.Encryption

    Public Class Crypto

        Public Enum Algorithm
            SHA1 = 0
            SHA256
            SHA384
            Rijndael
            TripleDES
            RSA
            RC2
            DES
            DSA
            MD5
            RNG
            Base64
            SHA512
        End Enum

        Public Enum EncodingType
            HexEncoding
            Base64Encoding
        End Enum

        Public Shared Property EncryptionAlgorithm As Algorithm
        Public Shared Property Encoding As EncodingType
        Public Shared Property Key As String = String.Empty
        Public Shared Property Content As String = String.Empty
        Public Shared Property CryptoException As Exception

        Public Shared ReadOnly Property IsHashAlgorithm As Boolean
            Get
                Select Case EncryptionAlgorithm
                    Case Algorithm.SHA1, Algorithm.SHA256, Algorithm.SHA384, Algorithm.SHA512, Algorithm.MD5
                        Return True
                End Select
                Return False
            End Get
        End Property

        Public Shared Function GenerateHash(ByVal text As String) As Boolean
            If Not IsHashAlgorithm Then Return Failed(New CryptographicException(EncryptionAlgorithm.ToString() & " is not a hash algorithm"))
            Return EncryptString(text)
        End Function

        Public Shared Function EncryptString(ByVal text As String) As Boolean
            Try
                Content = ToText(Encrypt(System.Text.Encoding.UTF8.GetBytes(text)))
                Return True
            Catch ex As Exception
                Return Failed(ex)
            End Try
        End Function

        Public Shared Function DecryptString() As Boolean
            Try
                Content = System.Text.Encoding.UTF8.GetString(Decrypt(Content))
                Return True
            Catch ex As Exception
                Return Failed(ex)
            End Try
        End Function

        Public Shared Function EncryptFile(ByVal inputFile As String, ByVal outputFile As String) As Boolean
            Try
                File.WriteAllText(outputFile, ToText(Encrypt(File.ReadAllBytes(inputFile))))
                Return True
            Catch ex As Exception
                Return Failed(ex)
            End Try
        End Function

        Public Shared Function DecryptFile(ByVal inputFile As String, ByVal outputFile As String) As Boolean
            Try
                File.WriteAllBytes(outputFile, Decrypt(File.ReadAllText(inputFile)))
                Return True
            Catch ex As Exception
                Return Failed(ex)
            End Try
        End Function

        Public Shared Sub Clear()
            EncryptionAlgorithm = Algorithm.SHA1
            Encoding = EncodingType.HexEncoding
            Key = String.Empty
            Content = String.Empty
            CryptoException = Nothing
        End Sub

        Private Shared Function Failed(ByVal ex As Exception) As Boolean
            CryptoException = ex
            Return False
        End Function

        Private Shared Function Encrypt(ByVal data As Byte()) As Byte()
            Select Case EncryptionAlgorithm
                Case Algorithm.SHA1 : Return New SHA1Managed().ComputeHash(data)
                Case Algorithm.SHA256 : Return New SHA256Managed().ComputeHash(data)
                Case Algorithm.SHA384 : Return New SHA384Managed().ComputeHash(data)
                Case Algorithm.SHA512 : Return New SHA512Managed().ComputeHash(data)
                Case Algorithm.MD5 : Return New MD5CryptoServiceProvider().ComputeHash(data)
                Case Algorithm.Base64 : Return data
                Case Algorithm.RNG
                    Dim random(data.Length - 1) As Byte
                    Call New RNGCryptoServiceProvider().GetBytes(random)
                    Return random
                Case Algorithm.DSA : Throw New CryptographicException("DSA signs data: it cannot encrypt or decrypt")
                Case Algorithm.RSA : Return RsaBlocks(data, True)
            End Select
            Dim salt(7) As Byte
            Call New RNGCryptoServiceProvider().GetBytes(salt)
            Dim check As Byte() = Nothing
            Using cipher As SymmetricAlgorithm = NewCipher(salt, check), output As New MemoryStream()
                output.Write(salt, 0, salt.Length)
                output.Write(check, 0, check.Length)
                Using stream As New CryptoStream(output, cipher.CreateEncryptor(), CryptoStreamMode.Write)
                    stream.Write(data, 0, data.Length)
                End Using
                Return output.ToArray()
            End Using
        End Function

        Private Shared Function Decrypt(ByVal text As String) As Byte()
            If IsHashAlgorithm Then Throw New CryptographicException("Cannot decipher a one-way hash")
            Select Case EncryptionAlgorithm
                Case Algorithm.Base64 : Return FromText(text)
                Case Algorithm.RNG : Throw New CryptographicException("Random data cannot be decrypted")
                Case Algorithm.DSA : Throw New CryptographicException("DSA signs data: it cannot encrypt or decrypt")
            End Select
            Dim data As Byte() = FromText(text)
            If EncryptionAlgorithm = Algorithm.RSA Then Return RsaBlocks(data, False)
            If data.Length < 12 Then Throw New CryptographicException("The encrypted data is too short")
            Dim check As Byte() = Nothing
            Using cipher As SymmetricAlgorithm = NewCipher(Slice(data, 0, 8), check)
                If Not Slice(data, 8, 4).SequenceEqual(check) Then Throw New CryptographicException("The password does not match the encrypted data")
                Using transform As ICryptoTransform = cipher.CreateDecryptor()
                    Return transform.TransformFinalBlock(data, 12, data.Length - 12)
                End Using
            End Using
        End Function

        ' The cipher of EncryptionAlgorithm with key and IV derived from Key and the salt; check receives 4 more derived bytes.
        Private Shared Function NewCipher(ByVal salt As Byte(), ByRef check As Byte()) As SymmetricAlgorithm
            Dim cipher As SymmetricAlgorithm
            Select Case EncryptionAlgorithm
                Case Algorithm.Rijndael : cipher = New RijndaelManaged()
                Case Algorithm.TripleDES : cipher = New TripleDESCryptoServiceProvider()
                Case Algorithm.RC2 : cipher = New RC2CryptoServiceProvider()
                Case Algorithm.DES : cipher = New DESCryptoServiceProvider()
                Case Else : Throw New CryptographicException("Unknown algorithm " & CInt(EncryptionAlgorithm))
            End Select
            Dim derive As New Rfc2898DeriveBytes(If(Key, String.Empty), salt, 1000)
            cipher.Key = derive.GetBytes(cipher.KeySize \ 8)
            cipher.IV = derive.GetBytes(cipher.BlockSize \ 8)
            check = derive.GetBytes(4)
            Return cipher
        End Function

        Private Shared Function Slice(ByVal data As Byte(), ByVal start As Integer, ByVal length As Integer) As Byte()
            Dim part(length - 1) As Byte
            Array.Copy(data, start, part, 0, length)
            Return part
        End Function

        Private Shared Function RsaBlocks(ByVal data As Byte(), ByVal encrypt As Boolean) As Byte()
            Using rsa As New RSACryptoServiceProvider()
                rsa.ImportParameters(RsaKey(If(Key, String.Empty)))
                Dim size As Integer = If(encrypt, 86, 128)
                If Not encrypt AndAlso data.Length Mod size <> 0 Then Throw New CryptographicException("The encrypted data is not whole RSA blocks")
                Using output As New MemoryStream()
                    For start As Integer = 0 To data.Length - 1 Step size
                        Dim block As Byte() = Slice(data, start, Math.Min(size, data.Length - start))
                        Dim result As Byte() = If(encrypt, rsa.Encrypt(block, True), rsa.Decrypt(block, True))
                        output.Write(result, 0, result.Length)
                    Next
                    Return output.ToArray()
                End Using
            End Using
        End Function

        ' A 1024-bit RSA key pair that depends on the password alone: primes searched from PBKDF2 output.
        Private Shared Function RsaKey(ByVal password As String) As RSAParameters
            Dim derive As New Rfc2898DeriveBytes(password, System.Text.Encoding.ASCII.GetBytes("RSA key pair"), 1000)
            Dim e As New BigInteger(65537)
            Dim p As BigInteger = NextPrime(derive, e)
            Dim q As BigInteger = NextPrime(derive, e)
            Do While q = p
                q = NextPrime(derive, e)
            Loop
            If p < q Then
                Dim t As BigInteger = p : p = q : q = t
            End If
            Dim d As BigInteger = ModInverse(e, (p - 1) * (q - 1))
            Dim key As New RSAParameters()
            key.Modulus = ToBytes(p * q, 128)
            key.Exponent = ToBytes(e, 3)
            key.D = ToBytes(d, 128)
            key.P = ToBytes(p, 64)
            key.Q = ToBytes(q, 64)
            key.DP = ToBytes(d Mod (p - 1), 64)
            key.DQ = ToBytes(d Mod (q - 1), 64)
            key.InverseQ = ToBytes(ModInverse(q, p), 64)
            Return key
        End Function

        Private Shared ReadOnly SmallPrimes As Integer() = Enumerable.Range(3, 1000).Where(Function(n) Enumerable.Range(2, CInt(Math.Sqrt(n)) - 1).All(Function(f) n Mod f <> 0)).ToArray()

        Private Shared Function NextPrime(ByVal derive As Rfc2898DeriveBytes, ByVal e As BigInteger) As BigInteger
            Dim bytes As Byte() = derive.GetBytes(64)
            bytes(0) = bytes(0) Or CByte(&HC0)
            bytes(63) = bytes(63) Or CByte(1)
            Dim candidate As BigInteger = FromBytes(bytes)
            Do Until IsProbablePrime(candidate) AndAlso BigInteger.GreatestCommonDivisor(candidate - 1, e).IsOne
                candidate += 2
            Loop
            Return candidate
        End Function

        Private Shared Function IsProbablePrime(ByVal n As BigInteger) As Boolean
            For Each f As Integer In SmallPrimes
                If (n Mod f).IsZero Then Return False
            Next
            Dim d As BigInteger = n - 1
            Dim s As Integer = 0
            Do While d.IsEven
                d /= 2 : s += 1
            Loop
            For Each a As Integer In SmallPrimes.Take(24)
                Dim x As BigInteger = BigInteger.ModPow(a, d, n)
                If x.IsOne OrElse x = n - 1 Then Continue For
                Dim composite As Boolean = True
                For r As Integer = 1 To s - 1
                    x = BigInteger.ModPow(x, 2, n)
                    If x = n - 1 Then composite = False : Exit For
                Next
                If composite Then Return False
            Next
            Return True
        End Function

        Private Shared Function ModInverse(ByVal a As BigInteger, ByVal m As BigInteger) As BigInteger
            Dim r0 As BigInteger = m, r1 As BigInteger = a Mod m, t0 As BigInteger = 0, t1 As BigInteger = 1
            Do Until r1.IsZero
                Dim quotient As BigInteger = r0 / r1
                Dim r2 As BigInteger = r0 - quotient * r1 : r0 = r1 : r1 = r2
                Dim t2 As BigInteger = t0 - quotient * t1 : t0 = t1 : t1 = t2
            Loop
            Return ((t0 Mod m) + m) Mod m
        End Function

        Private Shared Function FromBytes(ByVal bigEndian As Byte()) As BigInteger
            Return New BigInteger(bigEndian.Reverse().Concat({CByte(0)}).ToArray())
        End Function

        Private Shared Function ToBytes(ByVal value As BigInteger, ByVal length As Integer) As Byte()
            Dim bytes As Byte() = value.ToByteArray().Take(length).Reverse().ToArray()
            Return New Byte(length - bytes.Length - 1) {}.Concat(bytes).ToArray()
        End Function

        Private Shared Function ToText(ByVal data As Byte()) As String
            If Encoding = EncodingType.Base64Encoding OrElse EncryptionAlgorithm = Algorithm.Base64 Then Return Convert.ToBase64String(data)
            Return String.Concat(data.Select(Function(b) b.ToString("x2")))
        End Function

        Private Shared Function FromText(ByVal text As String) As Byte()
            If Encoding = EncodingType.Base64Encoding OrElse EncryptionAlgorithm = Algorithm.Base64 Then Return Convert.FromBase64String(text)
            text = text.Trim()
            If text.Length Mod 2 <> 0 Then Throw New FormatException("The hex text has an odd number of digits")
            Return Enumerable.Range(0, text.Length \ 2).Select(Function(i) Convert.ToByte(text.Substring(2 * i, 2), 16)).ToArray()
        End Function

    End Class

End Namespace
