Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Checksum

''' <summary>
''' Packs files into a ZIP archive and extracts one chosen entry from an archive. The file-name
''' overloads open FileStreams and hand them to the stream overloads. Those read each source
''' fully into memory, compute its CRC-32 by hand, write it as an entry at compression level 6
''' and call Finish. Extraction runs the other way: the name overload opens the archive, gets
''' back a MemoryStream and the entry name through ByRef arguments, and writes the bytes into a
''' folder. On failure each method sets its result to False and then re-raises the error, so
''' callers see an exception.
''' </summary>
Public Class ZipClass

    ''' <summary>
    ''' First has the value 0 by default numbering, the same value as the IndexEntry default of
    ''' the unzip methods.
    ''' </summary>
    Public Enum PosZipEntry
        First
    End Enum


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Eseguo lo ZIP (Nuova Classe SharpZip)
    ''' </summary>
    ''' <param name="NameFileZip">Nome del file ZIP</param>
    ''' <param name="NameFileSrc">Nome del file da zippare</param>
    ''' <returns>F/T</returns>
    ''' -----------------------------------------------------------------------------
    Public Function ExecuteZip(ByVal NameFileSrc As String, ByVal NameFileZip As String) As Boolean
        ' File.Create truncates an archive that already exists under this name.
        Dim StreamFileZip As Stream = File.Create(NameFileZip)
        Dim StreamFileSrc As FileStream
        Try
            StreamFileSrc = File.OpenRead(NameFileSrc)
            ' The full NameFileSrc goes to the single-stream overload, which uses it unchanged
            ' as the entry name, so any folder part is stored in the archive.
            Return Me.ExecuteZip(NameFileSrc, StreamFileSrc, StreamFileZip)
        Catch ex As Exception
            ExecuteZip = False
            ' Err.Raise rethrows using the current Err values, so the caller gets the error;
            ' Finally still closes both streams.
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally
            ' The stream overload has already closed this stream, so this second Close does
            ' nothing more; it stays Nothing when the source could not be opened.
            If StreamFileSrc IsNot Nothing Then StreamFileSrc.Close()
            StreamFileZip.Close()
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Eseguo lo ZIP di più file (Nuova Classe SharpZip)
    ''' </summary>
    ''' <param name="NameFileZip">Nome del file ZIP</param>
    ''' <param name="NameFileSrc">Nome dei file da zippare</param>
    ''' <returns>F/T</returns>
    ''' -----------------------------------------------------------------------------
    Public Function ExecuteZip(ByVal NameFileSrc As String(), ByVal NameFileZip As String) As Boolean
        Dim StreamFileZip As Stream = File.Create(NameFileZip)
        ' The upper bound Length - 1 gives exactly one slot per name, for example 3 names give
        ' slots 0 to 2.
        Dim StreamFileSrc(CType(NameFileSrc.Length - 1, Integer)) As FileStream
        ' n fills the slots in the same order as the names, so stream i pairs with name i,
        ' which the stream overload relies on.
        Dim n As Object = 0
        Try
            For Each nf As String In NameFileSrc
                StreamFileSrc(CType(n, Integer)) = File.OpenRead(nf)
                n += 1
            Next
            ' The FileStream array converts to Stream() by array covariance, so this calls the
            ' multi-stream overload.
            Return Me.ExecuteZip(NameFileSrc, StreamFileSrc, StreamFileZip)
        Catch ex As Exception
            ExecuteZip = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally
            StreamFileZip.Close()
            ' The slots after a source that could not be opened stay Nothing.
            For Each StreamFileSrc1 As FileStream In StreamFileSrc
                If StreamFileSrc1 IsNot Nothing Then StreamFileSrc1.Close()
            Next
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Eseguo lo ZIP (Nuova Classe SharpZip)
    ''' </summary>
    ''' <param name="NameFileSrc">Nome dei file da zippare</param>
    ''' <param name="StreamFileZip">Stream del file ZIP</param>
    ''' <param name="StreamFileSrc">Stream dei file da zippare</param>
    ''' <returns>F/T</returns>
    ''' -----------------------------------------------------------------------------
    Public Function ExecuteZip(ByVal NameFileSrc As String, ByVal StreamFileSrc As Stream, ByRef StreamFileZip As Stream) As Boolean

        ' Rewinding means the whole source is read whatever its earlier position; both streams
        ' must therefore support Seek.
        If (StreamFileSrc IsNot Nothing) Then StreamFileSrc.Seek(0, SeekOrigin.Begin)

        If (StreamFileZip IsNot Nothing) Then StreamFileZip.Seek(0, SeekOrigin.Begin)

        Try
            Dim oCrc32 As New Crc32()
            ' Finish completes the archive but leaves the underlying StreamFileZip open, so
            ' the caller must still close it.
            Dim oZipStream As New ZipOutputStream(StreamFileZip)  ' Stream finale
            ' SharpZipLib levels run from 0, stored, to 9, smallest.
            oZipStream.SetLevel(6)                              ' Livello di compressione

            Dim buffer As Byte()                                ' Buffer di appoggio
            ' The upper bound Length - 1 yields exactly Length bytes: a 1000-byte file gives
            ' buffer(999). An empty source gives ReDim buffer(-1), an empty array. A length
            ' beyond the Integer range overflows in CType.
            ReDim buffer(CType(StreamFileSrc.Length - 1, Integer))
            StreamFileSrc.Read(buffer, 0, buffer.Length)

            ' The name is used as given, so a path becomes the entry path inside the archive.
            Dim oZipEntry As ZipEntry = New ZipEntry(NameFileSrc)
            With oZipEntry
                .DateTime = Date.Now                                    ' Setta la data
                ' The size is set before PutNextEntry, together with the CRC below, so the
                ' entry header carries both values.
                .Size = StreamFileSrc.Length                            ' Setta la dimensione
            End With
            ' Closing here leaves the caller's source stream unusable after the call.
            StreamFileSrc.Close()

            ' Reset clears any earlier state so the checksum covers only this buffer.
            oCrc32.Reset()
            oCrc32.Update(buffer)                                       'a questo punto
            oZipEntry.Crc = oCrc32.Value                                'calcola il CRC

            oZipStream.PutNextEntry(oZipEntry)                        'Scrive la entry
            oZipStream.Write(buffer, 0, buffer.Length)                'file sorgente

            ' Finish writes the central directory; without it the archive cannot be read.
            oZipStream.Finish()                                         'Fine

            Return True

        Catch ex As Exception
            ExecuteZip = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Eseguo lo ZIP di uno o più file (Nuova Classe SharpZip)
    ''' </summary>
    ''' <param name="NameFileSrc">Nome dei file da zippare</param>
    ''' <param name="StreamFileZip">Stream del file ZIP</param>
    ''' <param name="StreamFileSrc">Stream dei file da zippare</param>
    ''' <returns>F/T</returns>
    ''' -----------------------------------------------------------------------------
    Public Function ExecuteZip(ByVal NameFileSrc As String(), ByVal StreamFileSrc As Stream(), ByRef StreamFileZip As Stream) As Boolean

        ' Only the archive is rewound here; each source is rewound inside the loop.
        If (StreamFileZip IsNot Nothing) Then StreamFileZip.Seek(0, SeekOrigin.Begin)

        Try
            Dim oCrc32 As New Crc32()                                   ' Per il calcolo del checksum 
            Dim oZipStream As New ZipOutputStream(StreamFileZip)        ' Stream finale
            oZipStream.SetLevel(6)                                      ' Livello di compressione
            Dim oStreamFileSrc As Stream                                ' Variabile zip
            Dim lCountFileSrc As Int64 = 0                              ' Indice stream
            Dim buffer As Byte()                                        ' Buffer di appoggio
            Dim oZipEntry As ZipEntry
            ' Names and streams are paired by position through lCountFileSrc. A names array
            ' shorter than the streams array raises IndexOutOfRange, which is re-raised below.
            For Each oStreamFileSrc In StreamFileSrc                    ' Aggiungo gli Stream

                If (oStreamFileSrc IsNot Nothing) Then oStreamFileSrc.Seek(0, SeekOrigin.Begin)     ' Al File Zip 

                ReDim buffer(CType(oStreamFileSrc.Length - 1, Integer))
                oStreamFileSrc.Read(buffer, 0, buffer.Length)

                ' GetFileName drops the folder part, so entries are stored flat. Two sources
                ' with the same file name in different folders produce duplicate entry names.
                oZipEntry = New ZipEntry(Path.GetFileName(NameFileSrc(CType(lCountFileSrc, Integer)))) ' Aggiunge una Entry

                With oZipEntry
                    .DateTime = Date.Now                                ' Setta la data
                    .Size = oStreamFileSrc.Length                       ' Setta la dimensione
                End With
                oStreamFileSrc.Close()

                ' Without Reset the CRC of the second file would continue from the first
                ' file's bytes and mismatch its data.
                oCrc32.Reset()
                oCrc32.Update(buffer)                                   ' a questo  punto
                oZipEntry.Crc = oCrc32.Value                            'Calculate the CRC value by hand.

                oZipStream.PutNextEntry(oZipEntry)                      ' Scrive la entry
                oZipStream.Write(buffer, 0, buffer.Length)              ' Scrive il file sorgente
                lCountFileSrc += 1
            Next
            ' A single Finish after all entries writes one central directory listing every
            ' file.
            oZipStream.Finish()                                         'Fine

            Return True

        Catch ex As Exception
            ExecuteZip = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Eseguo lo unZip di un file di una entry (prima)
    ''' </summary>
    ''' <param name="NameFileZip">Nome del file ZIP</param>
    ''' <param name="NameDirDest">Nome della directory di destinazione</param>
    ''' <param name="IndexEntry">Posizione della entry nel file zippato</param>
    ''' <returns>F/T</returns>
    ''' -----------------------------------------------------------------------------
    Public Function ExecuteSingleUnZip(ByVal NameFileZip As String, Optional ByVal NameDirDest As String = "", Optional ByVal IndexEntry As Integer = 0) As Boolean

        Dim StreamFileSave As FileStream
        Dim StreamFileZip As Stream = File.OpenRead(NameFileZip)
        Dim StreamFileDest As Stream
        Dim NameFileDest As String

        Try
            ' The stream overload returns the decompressed entry as a MemoryStream and its
            ' stored name through the ByRef arguments.
            ExecuteSingleUnZip = Me.ExecuteSingleUnZip(StreamFileZip, StreamFileDest, NameFileDest, IndexEntry)

            ' An empty folder argument means the current directory.
            If NameDirDest = "" Then
                NameDirDest &= CurDir()
            End If

            ' Only the file part of the entry name is kept, so an entry "dati/file.txt" is
            ' saved as "file.txt"; File.Create below overwrites an existing file of that name.
            NameDirDest &= "\" & Path.GetFileName(NameFileDest)

            StreamFileSave = System.IO.File.Create(NameDirDest)

            Dim buffer() As Byte
            Dim len As Long = StreamFileDest.Length
            ' A zero-length entry gives ReDim buffer(-1), an empty array, and nothing is
            ' written.
            ReDim buffer(CType(len - 1, Int32))
            ' The MemoryStream was left at its end after writing, so it must be rewound before
            ' reading.
            StreamFileDest.Seek(0, SeekOrigin.Begin)
            StreamFileDest.Read(buffer, 0, CType(len, Int32))
            StreamFileSave.Write(buffer, 0, CType(len, Int32))

        Catch ex As Exception
            ExecuteSingleUnZip = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

        Finally
            ' StreamFileSave and StreamFileDest stay Nothing if the failure happened before
            ' they were assigned.
            If StreamFileSave IsNot Nothing Then StreamFileSave.Close()
            If StreamFileDest IsNot Nothing Then StreamFileDest.Close()
            StreamFileZip.Close()
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Eseguo lo unZip di un file di una entry specifica
    ''' </summary>
    ''' <param name="StreamFileZip">Stream del file ZIP</param>
    ''' <param name="StreamFileDest">Stream del file di destinazione</param>
    ''' <param name="NameFileDest">Nome del file sorgente</param>
    ''' <param name="IndexEntry">Posizione della entry nello stream zip</param>
    ''' <returns>F/T</returns>
    ''' -----------------------------------------------------------------------------
    Public Function ExecuteSingleUnZip(ByVal StreamFileZip As Stream, ByRef StreamFileDest As Stream, ByRef NameFileDest As String, Optional ByVal IndexEntry As Integer = 0) As Boolean

        If (StreamFileZip IsNot Nothing) Then StreamFileZip.Seek(0, SeekOrigin.Begin)
        ' Any stream passed in is only rewound and is then replaced by a new MemoryStream
        ' below, so nothing is written into it.
        If (StreamFileDest IsNot Nothing) Then StreamFileDest.Seek(0, SeekOrigin.Begin)

        Try
            Dim oZipEntry As ZipEntry
            Dim buffer As Byte()                                        ' Buffer di appoggio
            Dim len As Integer = 2048
            ' ReDim buffer(len) gives 2049 bytes; the reads use only the first 2048.
            ReDim buffer(len)

            Dim oZipStream As New ZipInputStream(StreamFileZip)         ' Stream ZIP Sorgente
            ' The loop runs IndexEntry + 1 times: IndexEntry 0 calls GetNextEntry once and
            ' gets the first entry, and 2 calls it three times and gets the third. If the
            ' archive has fewer entries, GetNextEntry returns Nothing and reading Name raises
            ' an error.
            For i As Integer = -1 To IndexEntry - 1                     ' Estrae la entry selezionata
                oZipEntry = oZipStream.GetNextEntry
            Next

            NameFileDest = oZipEntry.Name

            StreamFileDest = New System.IO.MemoryStream                 ' Stream di Destinazione
            Do
                ' Read decompresses only the current entry and returns 0 at its end, which
                ' ends the copy.
                Dim i As Integer = oZipStream.Read(buffer, 0, len)
                If i <= 0 Then Exit Do
                StreamFileDest.Write(buffer, 0, i)
            Loop

            ' The returned stream is left positioned at its end, so callers must Seek to 0
            ' before reading it, as the name overload does.
            StreamFileDest.Flush()
            Return True                                                 ' Estrazione completata

        Catch ex As Exception
            ExecuteSingleUnZip = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function

End Class
