''' <summary>
''' Window of the possible errors (gravita 1) of the controls log. It is the Log window, and the log
''' goes through LogControlli.xslt with the parameter gravita, which keeps only those entries.
''' </summary>
Public Class LogGravita1
    Inherits Log

    Public Overloads Function Display(ByVal NomeFile As String, ByVal bGravita1 As Boolean) As Boolean
        Dim retVal As Boolean
        Dim StrDirExe As String = System.AppDomain.CurrentDomain.BaseDirectory
        Dim strFileLog As String = System.IO.Path.Combine(StrDirExe, "Temp\LogControlli.html")
        Dim argsToXSLT As New System.Xml.Xsl.XsltArgumentList
        If bGravita1 Then
            argsToXSLT.AddParam("gravita", "", "1")
        End If

        Me.Cursor = Cursors.WaitCursor
        Dim xmlDoc As New System.Xml.XmlDocument
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(NomeFile)
        Dim xsl As New System.Xml.Xsl.XslTransform()
        Try
            xsl.Load(System.IO.Path.Combine(StrDirExe, "Controlli\XSLT\LogControlli.xslt"))
            Dim writer As New System.Xml.XmlTextWriter(strFileLog, New System.Text.UnicodeEncoding)
            xsl.Transform(xmlDoc.CreateNavigator(), argsToXSLT, writer, Nothing)
            writer.Close()
            wbLog.Navigate(strFileLog)
            Me.Cursor = Cursors.Default
            Me.ShowDialog()
            retVal = True
        Catch ex As Exception
            retVal = False
            MsgBox("errore n." & Err.Number & "Err.Description: " & Err.Description & "Err.Source : " & Err.Source, MsgBoxStyle.Critical)
        End Try

        Return retVal
    End Function

End Class
