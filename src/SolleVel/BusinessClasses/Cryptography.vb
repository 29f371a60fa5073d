Imports System.Security.Cryptography
Imports System.IO

Namespace SolleVel.BusinessClasses
    ''' <summary>
    ''' Keys are kept as XML text files. Encryption reads the file at valuePKLocation and decryption
    ''' reads the file at valueMKLocation. These settings must point at the files CreateKeys writes.
    ''' </summary>
    Public Class Cryptography
        Protected WebHelpers As New ZenmeVo.SolleVel.BaseClasses.Common

        ' Creates the public/private key pair for encryption
        ' NOTE: no password protection or salting here (yet?)
        Public Sub CreateKeys()

            Dim cspParams As CspParameters
            Dim pkWriter As StreamWriter
            Dim mkWriter As StreamWriter
            Dim pkStream As FileStream
            Dim mkStream As FileStream

            ' The container is named, so the key pair persists in the machine store and later
            ' calls reuse it.
            cspParams = New CspParameters(1)
            ' specifies a private key container 
            cspParams.KeyContainerName = "Calmero_Key"
            ' prevents storing in user profile
            cspParams.Flags = CspProviderFlags.UseMachineKeyStore
            ' instantiate with a specific key container; a new key pair is 2048 bits
            Dim rsa As New RSACryptoServiceProvider(2048, cspParams)

            ' The files go where valuePKLocation and valueMKLocation point. CreateNew throws
            ' IOException if a file exists. If the second file exists, the first file has already
            ' been created.
            Try
                pkStream = New FileStream(WebHelpers.valuePKLocation, FileMode.CreateNew)
                mkStream = New FileStream(WebHelpers.valueMKLocation, FileMode.CreateNew)

                pkWriter = New StreamWriter(pkStream)
                mkWriter = New StreamWriter(mkStream)

                ' Retrieve the critical values
                pkWriter.Write(rsa.ToXmlString(False))
                ' Critical values -->> Pub + Private
                ' Private key is needed for decryption
                mkWriter.Write(rsa.ToXmlString(True))

                pkWriter.Flush()
                mkWriter.Flush()
            Finally
                ' cleanup
                If pkStream IsNot Nothing Then pkStream.Close()
                If mkStream IsNot Nothing Then mkStream.Close()
            End Try

        End Sub

        ' Performs RSA encryption
        ' Requires: copy of public key file
        Public Function RSAEncrypt(ByVal plainText As String) As String

            Dim publicKey As String
            Dim dataToEncrypt As Byte()
            Dim encryptedData As Byte()
            Dim rsaCSP As RSACryptoServiceProvider
            Dim cspParams As CspParameters


            Try
                ' key generated with encoding in UTF-8... using default here may lead to various exceptions
                Dim reader As StreamReader = File.OpenText(WebHelpers.valuePKLocation)
                publicKey = reader.ReadToEnd
                reader.Close()
                ' encrypt parameter will have to be converted into bytes via UTF-8 encoding
                ' byte = plaintext character... BEFORE encryption
                dataToEncrypt = System.Text.Encoding.UTF8.GetBytes(plainText)

                ' Create a new CspParameters object - we are going to use the machine key store.
                cspParams = New CspParameters()
                cspParams.Flags = CspProviderFlags.UseMachineKeyStore
                rsaCSP = New RSACryptoServiceProvider(cspParams)

                ' Keeps the imported key out of the machine container created for this call.
                rsaCSP.PersistKeyInCsp = False

                ' load the public key to the client
                rsaCSP.FromXmlString(publicKey)
                ' The False argument selects PKCS#1 v1.5 padding, and decryption must use the
                ' same. With a 2048-bit key the input can be at most 245 bytes.
                ' Non-ASCII characters take 2 to 4 UTF-8 bytes each.
                encryptedData = rsaCSP.Encrypt(dataToEncrypt, False)

                Return Convert.ToBase64String(encryptedData)
            Catch e As CryptographicException
                ' Only CryptographicException is caught. File errors pass through unchanged.
                Throw e
            Finally
                ' free resources
                If rsaCSP IsNot Nothing Then rsaCSP.Clear()
            End Try
        End Function

        ' Performs RSA decryption
        ' NOTE: assume private key is protected in the machine key store
        Public Function RSADecrypt(ByVal cipherText As String) As String

            Dim decryptedData As Byte()
            Dim encryptedData As Byte()

            Dim privateKey As String
            Dim rsaCSP As RSACryptoServiceProvider
            Dim cspParams As CspParameters

            Try
                'Hard keying.. 
                Dim reader As StreamReader = File.OpenText(WebHelpers.valueMKLocation)
                privateKey = reader.ReadToEnd
                reader.Close()
                ' Malformed Base64 throws FormatException, which is not caught here.
                encryptedData = Convert.FromBase64String(cipherText)

                ' Create a new CspParameters object - we are going to use the machine key store.
                cspParams = New CspParameters()
                cspParams.Flags = CspProviderFlags.UseMachineKeyStore
                rsaCSP = New RSACryptoServiceProvider(cspParams)

                rsaCSP.PersistKeyInCsp = False

                rsaCSP.FromXmlString(privateKey)
                decryptedData = rsaCSP.Decrypt(encryptedData, False)

                ' returns the characters to be used
                Return System.Text.Encoding.UTF8.GetString(decryptedData)
            Catch e As CryptographicException
                Throw e
            Finally
                ' free resources
                If rsaCSP IsNot Nothing Then rsaCSP.Clear()
            End Try
        End Function
    End Class
End Namespace
