''' <summary>
''' Stand-in for the Internet Explorer ActiveX browser (AxSHDocVw.AxWebBrowser), which cannot be
''' had here. It carries the members the Log window uses and shows the text of the navigated file,
''' with the HTML markup left out, in a read-only text box.
''' </summary>
Public Class AxWebBrowser
    Inherits System.Windows.Forms.TextBox
    Implements System.ComponentModel.ISupportInitialize

    Public Sub New()
        Multiline = True
        Me.ReadOnly = True
        ScrollBars = System.Windows.Forms.ScrollBars.Both
        WordWrap = False
    End Sub

    ''' <summary>State of the ActiveX control; the stand-in keeps it and does not use it.</summary>
    Public Property OcxState As System.Windows.Forms.AxHost.State

    Public Sub Navigate(ByVal URL As String)
        Dim html As String = System.IO.File.ReadAllText(URL)
        html = System.Text.RegularExpressions.Regex.Replace(html, "<(br|/title|/tr|/p|/h\d|/div|/table|/li)[^>]*>", vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        html = System.Text.RegularExpressions.Regex.Replace(html, "</t[dh]>", vbTab, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        html = System.Text.RegularExpressions.Regex.Replace(html, "<[^>]*>", "")
        Text = System.Text.RegularExpressions.Regex.Replace(System.Net.WebUtility.HtmlDecode(html), "(\r?\n\s*){2,}", vbCrLf)
        [Select](0, 0)
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
End Class
