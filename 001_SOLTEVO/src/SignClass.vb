' Produces and checks a 16-byte MD5 digest of a stream's contents with the ASCII bytes of macavvio
' appended. ExecuteSign writes that digest to a signature stream. VerifySign recomputes it through
' ExecuteSign into a MemoryStream and compares it byte by byte with a stored signature. The path
' overloads open the files and delegate to the stream overloads.
Imports System.IO
Imports System.Security.Cryptography

Public Class SignClass

    ''' <summary>
    ''' Appended to the data before hashing, so the digest depends on this exact string; changing it
    ''' invalidates every signature written before.
    ''' </summary>
    Private macavvio As String = "SIGNATURE_SALT_PLACEHOLDER"
    

    Public Function ExecuteSign(ByVal NameFileSrc As String, ByVal NameFileSign As String) As Boolean
        Dim fs_src As FileStream
        Dim fs_sign As FileStream
        Try
            fs_src = File.OpenRead(NameFileSrc)
            fs_sign = File.Create(NameFileSign)
            ExecuteSign = Me.ExecuteSign(fs_src, fs_sign)
        Catch
            ExecuteSign = False
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        Finally
            If fs_src IsNot Nothing Then fs_src.Close()
            If fs_sign IsNot Nothing Then fs_sign.Close()
        End Try
    End Function
    Public Function ExecuteSign(ByVal strmFileSrc As Stream, ByRef strmFileSign As Stream) As Boolean
        Try
            Dim n_byte_src As Long
            Dim n_byte_sign As Long
            Dim byt_src() As Byte
            Dim byt_sign() As Byte

            n_byte_src = strmFileSrc.Length
            ' The buffer holds the whole stream plus the appended string. For a 100-byte stream
            ' and an L-character macavvio it has 100 + L slots, with the data in 0..99 and the
            ' string bytes from index 100.
            ReDim byt_src(n_byte_src - 1 + macavvio.Length)
            ' Rewinds so that the whole stream is hashed whatever position the caller left it at.
            strmFileSrc.Seek(0, 0)
            strmFileSrc.Read(byt_src, 0, n_byte_src)
            System.Text.Encoding.ASCII.GetBytes(macavvio).CopyTo(byt_src, n_byte_src)

            Dim MD5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
            byt_sign = MD5.ComputeHash(byt_src)
            n_byte_sign = byt_sign.LongLength

            ' The digest is written at the start of strmFileSign; the path overload creates that
            ' file fresh with File.Create.
            strmFileSign.Seek(0, 0)
            strmFileSign.Write(byt_sign, 0, n_byte_sign)
            strmFileSign.Flush()

            ExecuteSign = True
        Catch
            ExecuteSign = False
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        End Try
    End Function

    Public Function VerifySign(ByVal NameFileSrc As String, ByVal NameFileSign As String) As Boolean
        Dim fs_src As FileStream
        Dim fs_sign As FileStream
        Try
            fs_src = File.OpenRead(NameFileSrc)
            fs_sign = File.OpenRead(NameFileSign)

            VerifySign = Me.VerifySign(fs_src, fs_sign)
        Catch
            VerifySign = False
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        Finally
            If fs_sign IsNot Nothing Then fs_sign.Close()
            If fs_src IsNot Nothing Then fs_src.Close()
        End Try
    End Function
    ''' <summary>
    ''' True only if the stored signature has the same length as the recomputed one and every byte
    ''' matches; the loop stops at the first differing byte.
    ''' </summary>
    Public Function VerifySign(ByVal strmFileSrc As Stream, ByVal strmFileSign As Stream) As Boolean
        VerifySign = False
        Dim strmFileCheckSign As New MemoryStream

        Try
            If Me.ExecuteSign(strmFileSrc, strmFileCheckSign) Then
                Dim byt_sign() As Byte
                ' An empty signature stream gives a zero-length array, which fails the length
                ' check against the 16-byte digest.
                ReDim byt_sign(strmFileSign.Length - 1)
                strmFileSign.Seek(0, 0)
                strmFileSign.Read(byt_sign, 0, byt_sign.LongLength)

                Dim byt_sign_checksing() As Byte
                ReDim byt_sign_checksing(strmFileCheckSign.Length - 1)
                strmFileCheckSign.Seek(0, 0)
                strmFileCheckSign.Read(byt_sign_checksing, 0, byt_sign_checksing.LongLength)

                If byt_sign.LongLength = byt_sign_checksing.LongLength Then
                    Dim index As Long = 0
                    VerifySign = True
                    For Each b As Byte In byt_sign
                        If b <> byt_sign_checksing(index) Then
                            VerifySign = False
                            Exit For
                        End If
                        index = index + 1
                    Next
                End If
            End If
            strmFileCheckSign.Close()
        Catch
            VerifySign = False
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        End Try
    End Function

End Class
