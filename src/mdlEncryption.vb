Imports System
Imports System.IO
Imports System.Text
Imports System.Math
Imports System.Security.Cryptography

Module mdlEncryption

    Dim ByteConverter As New System.Text.ASCIIEncoding
    Dim mCSPKey As Byte() = ByteConverter.GetBytes("B0f3c7N9")
    Dim mCSPIV As Byte() = ByteConverter.GetBytes("vp1WQb5x")
    Dim mCSP As SymmetricAlgorithm

    Public Function DESEncryptString(ByVal strData As String) As String

        DESEncryptString = ""

        Try

            'Set Crypto Parameters
            'SetEnc(False) uses single DES, pass True for Triple DES
            mCSP = SetEnc(False)
            mCSP.Key = mCSPKey
            mCSP.IV = mCSPIV

            'Perform Encryption
            Dim encryptor As ICryptoTransform
            Dim csStream As CryptoStream
            encryptor = mCSP.CreateEncryptor(mCSP.Key, mCSP.IV)
            Dim bytesIn As Byte() = System.Text.Encoding.UTF8.GetBytes(CStr(strData))
            'Buffer
            Dim msOutput As New MemoryStream()
            'crypto stream
            csStream = New CryptoStream(msOutput, encryptor, CryptoStreamMode.Write)
            'encrypt value
            csStream.Write(bytesIn, 0, bytesIn.Length)
            csStream.FlushFinalBlock()
            'close stream
            csStream.Close()
            'assign value as encryption
            DESEncryptString = Convert.ToBase64String(msOutput.ToArray())

        Catch ex As Exception

        End Try

    End Function

    Public Function DESDecryptString(ByVal strData As String) As String

        DESDecryptString = ""

        Try

            'Set Crypto Parameters
            'SetEnc(False) uses single DES, pass True for Triple DES
            mCSP = SetEnc(False)
            mCSP.Key = mCSPKey
            mCSP.IV = mCSPIV

            'Perform Decryption
            Dim encryptor As ICryptoTransform
            Dim csStream As CryptoStream
            encryptor = mCSP.CreateDecryptor(mCSP.Key, mCSP.IV)
            Dim bytesIn As Byte() = Convert.FromBase64String(strData)
            'Buffer
            Dim msOutput As New MemoryStream()
            'crypto stream
            csStream = New CryptoStream(msOutput, encryptor, CryptoStreamMode.Write)
            'decrypt value
            csStream.Write(bytesIn, 0, bytesIn.Length)
            csStream.FlushFinalBlock()
            'close stream
            csStream.Close()
            'assign value as decryption
            DESDecryptString = System.Text.Encoding.UTF8.GetString(msOutput.ToArray())

        Catch ex As Exception

        End Try

    End Function

    Private Function SetEnc(ByVal blnTripleDES As Boolean) As SymmetricAlgorithm

        Try
            'To use Single DES rather than Triple DES, set True or False.
            If blnTripleDES = False Then
                Return New DESCryptoServiceProvider
            Else
                Return New TripleDESCryptoServiceProvider
            End If
        Catch ex As Exception
            Return New DESCryptoServiceProvider
        End Try

    End Function

    Public Function RSAEncrypt(ByVal strData As String) As String

        Try
            Dim encoder As New System.Text.ASCIIEncoding    ' Used to encode string. 
            Dim bEncypt() As Byte ' Holds encypted string.
            Dim bData() As Byte   ' Holds byte array to be encrypted.

            bData = encoder.GetBytes(strData)   ' Encode string into bytes.

            ' Create new instance of the RSACryptoServiceProvider.
            Dim RSA As New System.Security.Cryptography.RSACryptoServiceProvider()

            ' Encrypt data with padding.
            bEncypt = RSA.Encrypt(bData, False)

            ' Set value to encrypted string.
            RSAEncrypt = encoder.GetString(bEncypt)


        Catch ex As Exception

        End Try
        RSAEncrypt = strData

    End Function

    Public Function RSADecrypt(ByVal strData As String) As String

        Try
            Dim encoder As New System.Text.ASCIIEncoding    ' Used to encode string. 
            Dim dDecrypt() As Byte ' Holds decrypted string.
            Dim bData() As Byte   ' Holds byte array to be decrypted.

            ' Encode string into bytes.
            bData = encoder.GetBytes(strData)

            ' Create new instance of the RSACryptoServiceProvider.
            Dim RSA As New System.Security.Cryptography.RSACryptoServiceProvider()

            ' Decrypt data with padding.
            dDecrypt = RSA.Decrypt(bData, False)

            ' Set value to string data.
            RSADecrypt = encoder.GetString(dDecrypt)

        Catch ex As Exception

        End Try
        RSADecrypt = strData

    End Function

End Module
