Imports FENVIRIO
Imports FENVIRIOERR
''' <summary>
''' Applies the stylesheet named in the constructor to an XML file or stream and writes the result
''' to an XmlTextWriter or a TextWriter. The four TransformXML overloads share the same steps and
''' differ only in input, output and what they pass to the events.
''' </summary>
Public Class Transform
    Implements IDisposable

    Public Event IniziataTrasformazione(ByVal filename As String, ByVal datainizio As Date)
    Public Event TerminataTrasformazione(ByVal filename As String, ByVal datafine As Date, ByVal presentierrori As Boolean)
    Public Event TrovatoErrore(ByVal msgerr As String)
    ''' <summary>
    ''' Stylesheet path, loaded again on every TransformXML call.
    ''' </summary>
    Private xslFileName As String
    ''' <summary>
    ''' Read from the application setting "versione" when the instance is created, and passed to the
    ''' stylesheet as the vers parameter.
    ''' </summary>
    Private m_versione As String = System.Configuration.ConfigurationSettings.AppSettings.Get("versione")

    ''' <summary>
    ''' Only stores the path, so a missing or invalid stylesheet surfaces on the first TransformXML
    ''' call.
    ''' </summary>
    Public Sub New(ByVal XSLName As String)
        xslFileName = XSLName
    End Sub

    ''' <summary>
    ''' Builds the argument list, loads the stylesheet and the input, transforms into writer and
    ''' flushes it. Any failure is rethrown, so a caller only ever gets True back or an error.
    ''' </summary>
    Public Function TransformXML(ByVal xmlFileName As String, ByRef writer As Xml.XmlTextWriter, Optional ByVal CF As String = "", Optional ByVal Pin As String = "", Optional ByVal classeUt As Short = -1) As Boolean
        Dim xslt As New Xml.Xsl.XslTransform()
        Dim xslargument As Xml.Xsl.XsltArgumentList = New Xml.Xsl.XsltArgumentList

        TransformXML = False
        'imposta oggetto standard conversione date ...rif lib DLLinpsWinXMLDataExtens
        Dim param As XSLTArgument
        Dim xmlDoc As Xml.XPath.XPathDocument
        'Create an instance of an extension object
        Dim ext As FENVIRIO.FENVIRIO
        Dim exterr As FENVIRIOERR.FenviRioErr
        Dim datainizio As Date

        ext = New FENVIRIO.FENVIRIO
        exterr = New FENVIRIOERR.FenviRioErr
        'Add the extension object
        xslargument.AddExtensionObject("urn:LANDERIOExtObjects", ext)
        xslargument.AddExtensionObject("urn:LANDERIOExtERRObjects", exterr)

        ''lancia evento di inizio trasformazione
        datainizio = Date.Now
        ' Raised before the Try, so it fires even when loading or transforming later fails.
        RaiseEvent IniziataTrasformazione(xmlFileName.ToString, datainizio)

        Try

            ' param is a structure reused as a scratch name/value pair. AddParam with an empty
            ' namespace means the stylesheet must declare these as plain top-level xsl:param
            ' names.
            With param
                .Name = "oggi"
                ' Current local time with a literal T, so 9:05:07 in the morning ends in
                ' "T09:05:07".
                .Value = Format(Date.Now, "yyyy-MM-ddTHH:mm:ss")
                xslargument.AddParam(.Name, "", .Value)

                .Name = "vers"
                .Value = m_versione
                xslargument.AddParam(.Name, "", .Value)

            End With
            ' The guard requires CF and Pin to be non-blank after trimming and classeUt to be 0 or
            ' more. With the defaults ("", "", -1) nothing is added. The parameters added are
            ' codfisc, pin and classeut, the last as a boxed Short.
            If Trim(CF) <> "" And Trim(Pin) <> "" And classeUt > -1 Then
                With param
                    .Name = "codfisc"
                    .Value = CF
                    xslargument.AddParam(.Name, "", .Value)
                    .Name = "pin"
                    .Value = Pin
                    xslargument.AddParam(.Name, "", .Value)
                    .Name = "classeut"
                    .Value = classeUt
                    xslargument.AddParam(.Name, "", .Value)
                End With
            End If

            ' The XmlUrlResolver lets xsl:include and xsl:import in the stylesheet resolve
            ' relative to its path.
            xslt.Load(xslFileName, New Xml.XmlUrlResolver())
            ' CaricaDocumento turns off external resolution for the input data and closes this
            ' reader.
            xmlDoc = CaricaDocumento(New Xml.XmlTextReader(xmlFileName))
            ' The resolver passed here serves document() calls made by the stylesheet.
            xslt.Transform(xmlDoc, xslargument, writer, New Xml.XmlUrlResolver())
            ' Flush only: the writer stays open and belongs to the caller.
            writer.Flush()
            TransformXML = True

            ''lancia evento di fine trasformazione
            datainizio = Date.Now
            ' The file-name overloads report the transformed file here, as at the start. Since
            ' TransformXML is already True, the error flag is always False.
            RaiseEvent TerminataTrasformazione(xmlFileName.ToString, datainizio, Not TransformXML)

        Catch
            ' Rethrows with the original error details; the end event is not raised on failure.
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

        End Try


    End Function
    ''' <summary>
    ''' Same steps as the file overload, but it reads from the stream's current position without
    ''' rewinding, and the events carry an empty file name.
    ''' </summary>
    Public Function TransformXML(ByVal streamfile As IO.Stream, ByRef writer As Xml.XmlTextWriter, Optional ByVal CF As String = "", Optional ByVal Pin As String = "", Optional ByVal classeUt As Short = -1) As Boolean
        Dim xslt As New Xml.Xsl.XslTransform()
        Dim xslargument As Xml.Xsl.XsltArgumentList = New Xml.Xsl.XsltArgumentList

        TransformXML = False
        'imposta oggetto standard conversione date ...rif lib DLLinpsWinXMLDataExtens
        Dim param As XSLTArgument
        Dim xmlDoc As Xml.XPath.XPathDocument
        'Create an instance of an extension object
        Dim ext As FENVIRIO.FENVIRIO
        Dim exterr As FENVIRIOERR.FenviRioErr
        Dim datainizio As Date

        ext = New FENVIRIO.FENVIRIO
        exterr = New FENVIRIOERR.FenviRioErr
        'Add the extension object
        xslargument.AddExtensionObject("urn:LANDERIOExtObjects", ext)
        xslargument.AddExtensionObject("urn:LANDERIOExtERRObjects", exterr)
        ''lancia evento di inizio trasformazione
        datainizio = Date.Now
        RaiseEvent IniziataTrasformazione("", datainizio)
        Try

            With param
                .Name = "oggi"
                .Value = Format(Date.Now, "yyyy-MM-ddTHH:mm:ss")
                xslargument.AddParam(.Name, "", .Value)

                .Name = "vers"
                .Value = m_versione
                xslargument.AddParam(.Name, "", .Value)
            End With
            If Trim(CF) <> "" And Trim(Pin) <> "" And classeUt > -1 Then
                With param
                    .Name = "codfisc"
                    .Value = CF
                    xslargument.AddParam(.Name, "", .Value)
                    .Name = "pin"
                    .Value = Pin
                    xslargument.AddParam(.Name, "", .Value)
                    .Name = "classeut"
                    .Value = classeUt
                    xslargument.AddParam(.Name, "", .Value)
                End With
            End If

            xslt.Load(xslFileName, New Xml.XmlUrlResolver())
            ' CaricaDocumento closes this reader, which also closes the stream, so the stream
            ' cannot be reused after the call.
            xmlDoc = CaricaDocumento(New Xml.XmlTextReader(streamfile))
            xslt.Transform(xmlDoc, xslargument, writer, New Xml.XmlUrlResolver())
            writer.Flush()
            TransformXML = True
            ''lancia evento di fine trasformazione
            RaiseEvent TerminataTrasformazione("", datainizio, Not TransformXML)

        Catch
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

        End Try
    End Function

    ''' <summary>
    ''' Same as the first overload except that the result goes to a TextWriter, serialized according
    ''' to the stylesheet's output settings.
    ''' </summary>
    Public Function TransformXML(ByVal xmlFileName As String, ByRef writer As System.IO.TextWriter, Optional ByVal CF As String = "", Optional ByVal Pin As String = "", Optional ByVal classeUt As Short = -1) As Boolean
        Dim xslt As New Xml.Xsl.XslTransform()
        Dim xslargument As Xml.Xsl.XsltArgumentList = New Xml.Xsl.XsltArgumentList

        TransformXML = False
        'imposta oggetto standard conversione date ...rif lib DLLinpsWinXMLDataExtens
        Dim param As XSLTArgument
        Dim xmlDoc As Xml.XPath.XPathDocument
        'Create an instance of an extension object
        Dim ext As FENVIRIO.FENVIRIO
        Dim exterr As FENVIRIOERR.FenviRioErr
        Dim datainizio As Date

        ext = New FENVIRIO.FENVIRIO
        exterr = New FENVIRIOERR.FenviRioErr
        'Add the extension object
        xslargument.AddExtensionObject("urn:LANDERIOExtObjects", ext)
        xslargument.AddExtensionObject("urn:LANDERIOExtERRObjects", exterr)

        ''lancia evento di inizio trasformazione
        datainizio = Date.Now
        RaiseEvent IniziataTrasformazione(xmlFileName.ToString, datainizio)

        Try

            With param
                .Name = "oggi"
                .Value = Format(Date.Now, "yyyy-MM-ddTHH:mm:ss")
                xslargument.AddParam(.Name, "", .Value)

                .Name = "vers"
                .Value = m_versione
                xslargument.AddParam(.Name, "", .Value)

            End With
            If Trim(CF) <> "" And Trim(Pin) <> "" And classeUt > -1 Then
                With param
                    .Name = "codfisc"
                    .Value = CF
                    xslargument.AddParam(.Name, "", .Value)
                    .Name = "pin"
                    .Value = Pin
                    xslargument.AddParam(.Name, "", .Value)
                    .Name = "classeut"
                    .Value = classeUt
                    xslargument.AddParam(.Name, "", .Value)
                End With
            End If

            xslt.Load(xslFileName, New Xml.XmlUrlResolver())
            xmlDoc = CaricaDocumento(New Xml.XmlTextReader(xmlFileName))
            xslt.Transform(xmlDoc, xslargument, writer, New Xml.XmlUrlResolver())
            writer.Flush()
            TransformXML = True

            ''lancia evento di fine trasformazione
            datainizio = Date.Now
            ' As in the first overload, reports the transformed file with a False error flag.
            RaiseEvent TerminataTrasformazione(xmlFileName.ToString, datainizio, Not TransformXML)

        Catch
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

        End Try


    End Function
    ''' <summary>
    ''' Stream input with TextWriter output. Like the other stream overload, it reads from the
    ''' current position and reports an empty name and the start time at the end.
    ''' </summary>
    Public Function TransformXML(ByVal streamfile As IO.Stream, ByRef writer As System.IO.TextWriter, Optional ByVal CF As String = "", Optional ByVal Pin As String = "", Optional ByVal classeUt As Short = -1) As Boolean
        Dim xslt As New Xml.Xsl.XslTransform()
        Dim xslargument As Xml.Xsl.XsltArgumentList = New Xml.Xsl.XsltArgumentList

        TransformXML = False
        'imposta oggetto standard conversione date ...rif lib DLLinpsWinXMLDataExtens
        Dim param As XSLTArgument
        Dim xmlDoc As Xml.XPath.XPathDocument
        'Create an instance of an extension object
        Dim ext As FENVIRIO.FENVIRIO
        Dim exterr As FENVIRIOERR.FenviRioErr
        Dim datainizio As Date

        ext = New FENVIRIO.FENVIRIO
        exterr = New FENVIRIOERR.FenviRioErr
        'Add the extension object
        xslargument.AddExtensionObject("urn:LANDERIOExtObjects", ext)
        xslargument.AddExtensionObject("urn:LANDERIOExtERRObjects", exterr)
        ''lancia evento di inizio trasformazione
        datainizio = Date.Now
        RaiseEvent IniziataTrasformazione("", datainizio)
        Try

            With param
                .Name = "oggi"
                .Value = Format(Date.Now, "yyyy-MM-ddTHH:mm:ss")
                xslargument.AddParam(.Name, "", .Value)

                .Name = "vers"
                .Value = m_versione
                xslargument.AddParam(.Name, "", .Value)
            End With
            If Trim(CF) <> "" And Trim(Pin) <> "" And classeUt > -1 Then
                With param
                    .Name = "codfisc"
                    .Value = CF
                    xslargument.AddParam(.Name, "", .Value)
                    .Name = "pin"
                    .Value = Pin
                    xslargument.AddParam(.Name, "", .Value)
                    .Name = "classeut"
                    .Value = classeUt
                    xslargument.AddParam(.Name, "", .Value)
                End With
            End If

            xslt.Load(xslFileName, New Xml.XmlUrlResolver())
            ' Closing this reader inside CaricaDocumento closes the stream too.
            xmlDoc = CaricaDocumento(New Xml.XmlTextReader(streamfile))
            xslt.Transform(xmlDoc, xslargument, writer, New Xml.XmlUrlResolver())
            writer.Flush()
            TransformXML = True
            ''lancia evento di fine trasformazione
            RaiseEvent TerminataTrasformazione("", datainizio, Not TransformXML)

        Catch
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

        End Try
    End Function

    ''' <summary>
    ''' Loads the whole input into a read-only XPathDocument for the transform. The Finally closes
    ''' the reader whether or not loading succeeds.
    ''' </summary>
    Private Shared Function CaricaDocumento(ByVal reader As Xml.XmlTextReader) As Xml.XPath.XPathDocument
        Try
            ' With no resolver, external DTDs and entities are not fetched; internally declared
            ' entities are still expanded into text.
            reader.XmlResolver = Nothing
            reader.EntityHandling = Xml.EntityHandling.ExpandEntities
            Return New Xml.XPath.XPathDocument(reader)
        Finally
            reader.Close()
        End Try
    End Function

    ''' <summary>
    ''' Holds no resources, so Dispose only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
End Class
