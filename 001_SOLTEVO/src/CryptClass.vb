' Encrypts and decrypts files, streams and strings with RC2, using one key and IV parsed from
' dash-separated hex strings when the object is built. The file overloads open the files and hand
' them to the stream overloads. Those rewind both streams, let Crypta or Decrypta load the whole
' input into memory and return the result as a new MemoryStream, then copy that result to the
' output in 2048-byte chunks. EncryptMessage and DecryptMessage do the same for UTF-16 text and
' exchange ciphertext as "XX-XX-..." hex, which StringToBytes parses back. All methods share the
' rc2 instance, so the key and IV are the same on every call.
Imports System
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Public Class CryptClass
	Inherits System.Object

	''' <summary>
	''' Crypta and EncryptMessage fill this; callers receive only cipherBytes.
	''' </summary>
	Protected Class CipherMessage
		Public cipherBytes() As Byte
		Public rc2Key() As Byte
		Public rc2IV() As Byte
	End Class

	Private rsa As RSACryptoServiceProvider
	Private rc2 As RC2CryptoServiceProvider

	' Chiave privata per crittografare/decrittografare i file
	Private m_key As String = "00-00-00-00-00-00-00-00-00-00-00-00-00-00-00-00"
	''' <summary>
	''' Holds eight dash-separated byte pairs, matching the 8-byte RC2 block size an IV must have.
	''' </summary>
	Private m_IV As String = "00-00-00-00-00-00-00-00"

	Public Sub New()
		MyBase.New()

		Dim CspParams As New CspParameters()
		' Makes the RSA key container come from the machine store rather than the user's profile.
		CspParams.Flags = CspProviderFlags.UseMachineKeyStore
		rsa = New RSACryptoServiceProvider(CspParams)

		rc2 = New RC2CryptoServiceProvider()
		' Assigning Key and IV replaces the random values the provider generated, so separate
		' instances can decrypt each other's output.
		rc2.Key = StringToBytes(m_key)
		rc2.IV = StringToBytes(m_IV)
	End Sub 'New

	Public Function ExecuteCrypt(ByVal NameFileSrc As String, ByVal NameFileDest As String) As Boolean
		Dim StrmSrc As Stream
		Dim StrmDest As Stream

		' Opened before the Try, so a missing source file throws to the caller before any
		' destination file is created.
		StrmSrc = File.OpenRead(NameFileSrc)

		Try
			StrmDest = File.Create(NameFileDest)
			' Return inside Try still runs Finally, which closes both files after the stream
			' overload has flushed.
			Return ExecuteCrypt(StrmSrc, StrmDest)
		Catch
			ExecuteCrypt = False
			Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		Finally
			If StrmDest IsNot Nothing Then StrmDest.Close()
			StrmSrc.Close()
		End Try
	End Function 'ExecuteCrypt

	''' <summary>
	''' Both streams are rewound, so the whole input is encrypted whatever its current position, and
	''' the output is written from its start; both must be seekable. Failures are re-raised, so
	''' callers get an exception rather than False.
	''' </summary>
	Public Function ExecuteCrypt(ByVal strmInput As Stream, ByRef strmOutput As Stream) As Boolean
		Dim strmCrypt As Stream

		If Not strmInput Is Nothing Then
			strmInput.Seek(0, SeekOrigin.Begin)		' Ridirige all'inizio il campo
		End If
		If Not strmOutput Is Nothing Then
			strmOutput.Seek(0, SeekOrigin.Begin)	' Ridirige all'inizio il campo
		End If

		Try
			' Crypta returns a stream positioned at its end, which is why it is rewound before
			' copying.
			strmCrypt = Crypta(strmInput)

			Dim byteRead() As Byte
			Dim nBuffSize As Integer = 2048

			ReDim byteRead(nBuffSize)

			Dim nLeidos As Integer

			strmCrypt.Seek(0, SeekOrigin.Begin)
			Do
				' Read returns 0 at the end of the stream; 5000 cipher bytes copy as 2048, 2048,
				' then 904.
				nLeidos = strmCrypt.Read(byteRead, 0, nBuffSize)
				If nLeidos <= 0 Then
					Exit Do
				Else
					strmOutput.Write(byteRead, 0, nLeidos)
				End If
			Loop

			strmOutput.Flush()

			ExecuteCrypt = True
		Catch
			ExecuteCrypt = False
			Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Function 'ExecuteCrypt

	Public Function ExecuteDecrypt(ByVal NameFileSrc As String, ByVal NameFileDest As String) As Boolean
		Dim StrmSrc As Stream
		Dim StrmDest As Stream

		StrmSrc = File.OpenRead(NameFileSrc)

		Try
			StrmDest = File.Create(NameFileDest)
			Return ExecuteDecrypt(StrmSrc, StrmDest)
		Catch
			ExecuteDecrypt = False
			Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		Finally
			If StrmDest IsNot Nothing Then StrmDest.Close()
			StrmSrc.Close()
		End Try
	End Function 'ExecuteDecrypt

	''' <summary>
	''' Mirrors the stream ExecuteCrypt but runs the input through Decrypta, so the output is
	''' plaintext.
	''' </summary>
	Public Function ExecuteDecrypt(ByVal strmInput As Stream, ByRef strmOutput As Stream) As Boolean
		Dim strmCrypt As Stream

		If Not strmInput Is Nothing Then
			strmInput.Seek(0, SeekOrigin.Begin)		' Ridirige all'inizio il campo
		End If
		If Not strmOutput Is Nothing Then
			strmOutput.Seek(0, SeekOrigin.Begin)	' Ridirige all'inizio il campo
		End If

		Try
			strmCrypt = Decrypta(strmInput)

			Dim byteRead() As Byte
			Dim nBuffSize As Integer = 2048

			ReDim byteRead(nBuffSize)

			Dim nLeidos As Integer

			strmCrypt.Seek(0, SeekOrigin.Begin)
			Do
				nLeidos = strmCrypt.Read(byteRead, 0, nBuffSize)
				If nLeidos <= 0 Then
					Exit Do
				Else
					strmOutput.Write(byteRead, 0, nLeidos)
				End If
			Loop

			strmOutput.Flush()

			ExecuteDecrypt = True
		Catch
			ExecuteDecrypt = False
			Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
		End Try
	End Function 'ExecuteDecrypt

    ''' <summary>
    ''' Text becomes UTF-16 bytes (two per character), and RC2 pads them to a multiple of 8. For
    ''' example, "abc" gives 6 bytes, padded to 8, and returns a 23-character hex string.
    ''' </summary>
    Public Function EncryptMessage(ByVal text As String) As String
        Dim cipherMsg As New CipherMessage
        Dim plainBytes() As Byte = Encoding.Unicode.GetBytes(text.ToCharArray())

        cipherMsg.rc2IV = rc2.IV()

        Try
            ' False selects PKCS#1 v1.5 padding instead of OAEP.
            cipherMsg.rc2Key = rsa.Encrypt(rc2.Key(), False)
        Catch e As CryptographicException
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

            Console.WriteLine("Encryption Failed. Ensure that the " & _
                        "High Encryption Pack is installed.")
            Console.WriteLine("Error Message: " & e.Message)
            Environment.Exit(0)
        End Try

        Dim encryptor As ICryptoTransform = rc2.CreateEncryptor
        Dim msEncrypt As New MemoryStream
        Dim encryptStream As New CryptoStream(msEncrypt, encryptor, _
        CryptoStreamMode.Write)

        Try
            encryptStream.Write(plainBytes, 0, plainBytes.Length)
            ' FlushFinalBlock writes the padded last block; without it the tail would be missing
            ' from msEncrypt.
            encryptStream.FlushFinalBlock()

            cipherMsg.cipherBytes = msEncrypt.ToArray()
        Catch e As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Console.WriteLine(e.Message)
        Finally
            msEncrypt.Close()
            encryptStream.Close()
        End Try

        ' BitConverter.ToString produces uppercase byte pairs joined by dashes, the format
        ' StringToBytes reads.
        Return BitConverter.ToString(cipherMsg.cipherBytes)
    End Function 'EncryptMessage


    Public Function DecryptMessage(ByVal text As String) As String
        ' NOTA: in TEXT c'è una stringa binaria codificata come stringa secondo
        '       formato "01-A4-F1-...". Quindi ogni gruppo di due simboli del formato esadecimale
        '       rappresenta un byte. Questo significa che la stringa deve essere dispari

        Dim decryptor As ICryptoTransform = rc2.CreateDecryptor()
        Dim msDecrypt As New MemoryStream(StringToBytes(text))

        Dim decryptStream As New CryptoStream(msDecrypt, decryptor, _
            CryptoStreamMode.Read)
        ' The buffer is one byte larger than the ciphertext, which is enough because removing the
        ' padding only shrinks the data.
        Dim plainBytes(StringToBytes(text).Length) As Byte
        Dim nRead As Integer = 0

        Try
            nRead = decryptStream.Read(plainBytes, 0, plainBytes.Length)
        Catch e As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Console.WriteLine(e.Message)
        Finally
            msDecrypt.Close()
            decryptStream.Close()
        End Try

        ' Only nRead bytes are decoded; for "abc", 8 cipher bytes yield nRead = 6 and three
        ' characters.
        Return Encoding.Unicode.GetString(plainBytes, 0, nRead)
    End Function 'DecryptMessage


    ''' <summary>
    ''' Reads two hex digits every three characters, stepping over the dash. For example, "0A-FF"
    ''' reads 10 at pos 0 and 255 at pos 3, then stops at pos 6. The loop body runs at least once,
    ''' so an empty string throws from Substring.
    ''' </summary>
    Private Function StringToBytes(ByVal s As String) As Byte()
        Dim arrByte() As Byte
        Dim pos As Integer = 0
        Dim c As Integer = -1

        Do
            c = c + 1
            ReDim Preserve arrByte(c)
            arrByte(c) = Val("&H" + s.Substring(pos, 2))
            pos = pos + 3
        Loop While (pos < s.Length)

        Return arrByte
    End Function

	Private Function Crypta(ByVal InputStream As Stream) As Stream
		Dim cipherMsg As New CipherMessage

		Dim encryptStream As CryptoStream
		Dim msEncrypt As MemoryStream

        Dim inSize As Long
        Dim byteRead() As Byte

        inSize = InputStream.Length - 1
        ' ReDim takes an upper bound, hence Length - 1: a 100-byte input gives indices 0 to 99,
        ' and an empty input gives bound -1 and an empty array.
        ReDim byteRead(inSize)
        InputStream.Seek(0, SeekOrigin.Begin)
        InputStream.Read(byteRead, 0, byteRead.LongLength)


        cipherMsg.rc2IV = rc2.IV()

        Try
            cipherMsg.rc2Key = rsa.Encrypt(rc2.Key(), False)
        Catch e As CryptographicException
            Err.Raise(Err.Number, Err.Source, Err.Description & vbCrLf & "Assicurarsi che High Encryption Pack sia installato", Err.HelpFile, Err.HelpContext)
            Environment.Exit(0)
        End Try

        Dim encryptor As ICryptoTransform = rc2.CreateEncryptor
        msEncrypt = New MemoryStream
        encryptStream = New CryptoStream(msEncrypt, encryptor, _
        CryptoStreamMode.Write)

        Try
            encryptStream.Write(byteRead, 0, byteRead.Length)
            ' The padding added here makes 100 input bytes into 104 ciphertext bytes.
            encryptStream.FlushFinalBlock()

            cipherMsg.cipherBytes = msEncrypt.ToArray()
        Catch e As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally
            msEncrypt.Close()
            encryptStream.Close()
        End Try

        Dim MemStrm As MemoryStream

        ' msEncrypt is closed in Finally, so the ciphertext is copied into a fresh stream; the
        ' stream is returned positioned at its end.
        MemStrm = New MemoryStream
        MemStrm.Write(cipherMsg.cipherBytes, 0, cipherMsg.cipherBytes.Length)
        MemStrm.Flush()

        Return MemStrm
	End Function

	''' <summary>
	''' Reads the whole ciphertext into memory, decrypts it with the shared key and IV, and returns
	''' only the recovered plaintext.
	''' </summary>
	Private Function Decrypta(ByVal InputStream As Stream) As Stream
		Dim byteRead() As Byte

		Dim decryptStream As CryptoStream
		Dim msDecrypt As MemoryStream

		Dim decryptor As ICryptoTransform = rc2.CreateDecryptor()

		Dim inSize As Long = InputStream.Length - 1
		ReDim byteRead(inSize)

		InputStream.Seek(0, SeekOrigin.Begin)
		InputStream.Read(byteRead, 0, byteRead.LongLength)

		msDecrypt = New MemoryStream(byteRead)

		decryptStream = New CryptoStream(msDecrypt, decryptor, _
			CryptoStreamMode.Read)
		' The buffer is sized like the ciphertext, since unpadding only shrinks it: 104 cipher
		' bytes decrypt to 100.
		Dim plainBytes(inSize) As Byte
		Dim nRead As Integer = 0

		Try
			nRead = decryptStream.Read(plainBytes, 0, plainBytes.Length)
		Catch e As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Console.WriteLine(e.Message)
		Finally
			decryptStream.Close()
		End Try

        Dim MemStrm As MemoryStream

        MemStrm = New MemoryStream
        ' Writing only nRead bytes drops the unused tail of plainBytes.
        MemStrm.Write(plainBytes, 0, nRead)
        MemStrm.Flush()

        Return MemStrm
	End Function
End Class
