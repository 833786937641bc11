' Builds and reads a packaged file. GeneraEMens zips the source, encrypts the zip, signs the
' encrypted bytes with SignClass and zips the encrypted and signature streams together as entries
' name.cry and name.sgn. EMensCertificato reopens that package and checks entry 1 against entry 0,
' while EMensXMLData reverses the first two stages to recover the original content. Each public
' method has a path overload that opens the files, delegates to a stream overload and closes the
' files in Finally. Every Catch re-raises the current error through Err.Raise, so failures reach
' the caller as errors, not as a False result.
Imports System.IO
Imports System.Security.Cryptography

Public Class Security

	Public Function GeneraEMens(ByVal NameFileSrc As String, ByVal NameFileDest As String) As Boolean
		Dim strmFileSrc As Stream
		Dim strmFileDest As Stream
		' The stream variables start as Nothing, so if either open fails, the Finally checks skip
		' the stream that was never created.
		Try
			strmFileSrc = File.OpenRead(NameFileSrc)
			strmFileDest = File.Create(NameFileDest)

			GeneraEMens = Me.GeneraEMens(NameFileSrc, strmFileSrc, strmFileDest)
			strmFileDest.Flush()
		Catch
			GeneraEMens = False
			With Err()
				.Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
			End With
		Finally
			If strmFileDest IsNot Nothing Then strmFileDest.Close()
			If strmFileSrc IsNot Nothing Then strmFileSrc.Close()
		End Try
	End Function
	''' <summary>
	''' Stages run in strict order, each writing into its own MemoryStream and feeding the next only
	''' when the previous one returns True. A False at any stage leaves the result False, its
	''' default, and strmFileDest is written only by the final ExecuteZip.
	''' </summary>
	Public Function GeneraEMens(ByVal NameFileSrc As String, ByVal strmFileSrc As Stream, ByRef strmFileDest As Stream) As Boolean
		Try
            Dim zip_cls As ZipClass
            Dim crypt_cls As CryptClass
            Dim sign_cls As SignClass

            'Cartella zippata
            zip_cls = New ZipClass
            Dim strmZipSrc As System.IO.MemoryStream = New MemoryStream

            If zip_cls.ExecuteZip(NameFileSrc, strmFileSrc, strmZipSrc) Then
                ' The caller's source stream is closed as soon as the first zip succeeds, and the
                ' path overload's Finally then closes it again.
                strmFileSrc.Close()
                zip_cls = Nothing

                'criptata
                crypt_cls = New CryptClass
                Dim strmCryptSrc As System.IO.MemoryStream = New MemoryStream
                If crypt_cls.ExecuteCrypt(strmZipSrc, strmCryptSrc) Then
                    strmZipSrc.Close()
                    crypt_cls = Nothing

                    'firmata
                    sign_cls = New SignClass
                    Dim strmSignSrc As System.IO.MemoryStream = New MemoryStream
                    ' The signature is computed over the encrypted bytes, not the original
                    ' content, and that is what EMensCertificato later verifies.
                    If sign_cls.ExecuteSign(strmCryptSrc, strmSignSrc) Then
                        sign_cls = Nothing

                        'cartella zippata con la coppia file criptato + file firmato
                        zip_cls = New ZipClass
                        Dim FilesSrc(1) As String, StreamSrc(1) As System.IO.Stream
                        ' Entry names come from the source name without its extension: for
                        ' C:\in\data.xml the entries are data.cry and data.sgn.
                        Dim NomeSrc As String = System.IO.Path.GetFileNameWithoutExtension(NameFileSrc)

                        FilesSrc(0) = NomeSrc & ".cry"
                        FilesSrc(1) = NomeSrc & ".sgn"
                        StreamSrc(0) = strmCryptSrc
                        StreamSrc(1) = strmSignSrc

                        If zip_cls.ExecuteZip(FilesSrc, StreamSrc, strmFileDest) Then
                            'ok file pronto
                            GeneraEMens = True
                        End If
                        strmFileDest.Flush()

                    End If
                    strmSignSrc.Close()
                End If
                strmCryptSrc.Close()
            End If
            zip_cls = Nothing

        Catch
            GeneraEMens = False
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the signature entry matches a digest freshly computed over the
    ''' encrypted entry.
    ''' </summary>
    Public Function EMensCertificato(ByVal NameFileSrc As String) As Boolean
        Dim strmFileSrc As Stream
        Try
            Dim zip_cls As New ZipClass
            strmFileSrc = File.OpenRead(NameFileSrc)

            EMensCertificato = Me.EMensCertificato(strmFileSrc)
        Catch
            EMensCertificato = False
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        Finally
            If strmFileSrc IsNot Nothing Then strmFileSrc.Close()
        End Try
    End Function
    Public Function EMensCertificato(ByVal strmFileSrc As Stream) As Boolean
        Try
            Dim zip_cls As ZipClass
            Dim sign_cls As SignClass

            'Scompatta criptato
            zip_cls = New ZipClass
            Dim strmZipSrcCrtyp, strmZipSrcSign As MemoryStream
            Dim str As String

            strmZipSrcCrtyp = New MemoryStream
            EMensCertificato = False

            ' Indexes 0 and 1 follow the order in which GeneraEMens passes the .cry and .sgn
            ' streams to its final ExecuteZip.
            If zip_cls.ExecuteSingleUnZip(strmFileSrc, strmZipSrcCrtyp, str, 0) Then
                'Scompatta firmato
                strmZipSrcSign = New MemoryStream
                If zip_cls.ExecuteSingleUnZip(strmFileSrc, strmZipSrcSign, str, 1) Then
                    'Verifica la firma
                    sign_cls = New SignClass

                    ' VerifySign rehashes strmZipSrcCrtyp from its start, so the position left by
                    ' the unzip does not matter.
                    If sign_cls.VerifySign(strmZipSrcCrtyp, strmZipSrcSign) Then
                        EMensCertificato = True
                    End If
                    sign_cls = Nothing
                End If
                strmZipSrcSign.Close()
            End If
            strmZipSrcCrtyp.Close()
        Catch
            EMensCertificato = False
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        End Try
    End Function

    ''' <summary>
    ''' Writes the recovered content to a file named after the entry name returned in
    ''' strNameFileSrc. The file goes in NameDirDest or, when that is empty, in the application base
    ''' directory, and File.Create overwrites any existing file there.
    ''' </summary>
    Public Function EMensXMLData(ByVal NameFileSrc As String, Optional ByVal NameDirDest As String = "") As Boolean
        Dim fs_dst As Stream
        Dim strmFileSrc As Stream
        Try
            Dim dim_buf As Integer, n_byte As Integer, byt_buf() As Byte
            Dim strmFileDest As MemoryStream
            Dim strNameFileDest As String
            Dim strNameFileSrc As String

            'Scompatta firmato
            strmFileSrc = File.OpenRead(NameFileSrc)
            strmFileDest = New MemoryStream

            EMensXMLData = Me.EMensXMLData(strmFileSrc, strmFileDest, strNameFileSrc)
            ' Nothing was extracted, so no output file is made.
            If Not EMensXMLData Then Exit Try
            If NameDirDest = "" Then
                strNameFileDest = AppDomain.CurrentDomain.BaseDirectory()
            Else
                strNameFileDest = NameDirDest
            End If
            ' Path.GetFileName drops any folder part of the entry name, so the file lands directly
            ' in the chosen directory.
            strNameFileDest = System.IO.Path.Combine(strNameFileDest, System.IO.Path.GetFileName(strNameFileSrc))
            fs_dst = File.Create(strNameFileDest)

            '----Scrive il file di output ---------------
            dim_buf = 2048

            ReDim byt_buf(dim_buf)
            ' The stream is rewound because extraction may leave its position at the end. The loop
            ' then copies 2048-byte chunks until Read returns 0.
            strmFileDest.Seek(0, System.IO.SeekOrigin.Begin)
            Do
                n_byte = strmFileDest.Read(byt_buf, 0, dim_buf)
                If n_byte <= 0 Then Exit Do
                fs_dst.Write(byt_buf, 0, n_byte)
            Loop

            fs_dst.Flush()

            strmFileDest.Close()
        Catch
            EMensXMLData = False
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        Finally
            If fs_dst IsNot Nothing Then fs_dst.Close()
            If strmFileSrc IsNot Nothing Then strmFileSrc.Close()
        End Try
	End Function
	''' <summary>
	''' Takes outer entry 0, decrypts it with CryptClass, then takes entry 0 of the decrypted stream
	''' as the result. NameFile is passed ByRef to both unzip calls and is what the path overload
	''' uses for the output name. The signature entry is not read here.
	''' </summary>
	Public Function EMensXMLData(ByVal strmFileSrc As Stream, ByRef strmFileDest As Stream, ByRef NameFile As String) As Boolean
        Try
            Dim zip_cls As ZipClass
            Dim crypt_cls As CryptClass

            'Scompatta criptato
            zip_cls = New ZipClass
            Dim strmZipSrcCrtyp As System.IO.MemoryStream

            strmZipSrcCrtyp = New MemoryStream
            EMensXMLData = False

            If zip_cls.ExecuteSingleUnZip(strmFileSrc, strmZipSrcCrtyp, NameFile, 0) Then
                Dim strmCryptDest As System.IO.MemoryStream

                'Decritta
                crypt_cls = New CryptClass
                strmCryptDest = New MemoryStream
                If crypt_cls.ExecuteDecrypt(strmZipSrcCrtyp, strmCryptDest) Then
                    If zip_cls.ExecuteSingleUnZip(strmCryptDest, strmFileDest, NameFile, 0) Then
                        EMensXMLData = True
                    End If
                End If
                strmCryptDest.Close()
            End If
            strmZipSrcCrtyp.Close()
        Catch
            EMensXMLData = False
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        End Try
    End Function



End Class
