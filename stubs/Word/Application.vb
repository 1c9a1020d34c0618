' STAND-IN for the Word program (a COM server, not here), found by CreateObject("Word.Application")
' through its ProgId in this .dll beside the program. It does only what 009 CyveNix asks of it: open
' a text or HTML file (Documents.Open), and save its text as a Word 2007 document (SaveAs writes a
' .docx package, whatever the name says), one paragraph a line. No layout, no formatting, no dialogs.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

<ProgId("Word.Application"), ComVisible(True)>
Public Class Application
    Public Property Visible As Object
    Public Property DisplayAlerts As Object
    Public ReadOnly Property Documents As New Documents

    Public Sub Quit()
    End Sub
End Class

Public Class Documents
    Public Function Open(ByVal fileName As Object) As Document
        Return New Document(CStr(fileName))
    End Function
End Class

Public Class Document
    Private ReadOnly Lines As String()
    Public Property Saved As Object

    ''' <summary>Reads the file as Unicode (by its mark), UTF-8, or else the Chinese code page; an
    ''' HTML page gives the text of its body.</summary>
    Friend Sub New(ByVal fileName As String)
        Dim bytes As Byte() = File.ReadAllBytes(fileName)
        Dim text As String
        Try
            text = New StreamReader(New MemoryStream(bytes), New System.Text.UTF8Encoding(False, True), True).ReadToEnd()
        Catch ex As System.Text.DecoderFallbackException
            text = System.Text.Encoding.GetEncoding(936).GetString(bytes)
        End Try
        If Regex.IsMatch(Path.GetExtension(fileName), "^\.(html?|mshtml|aspx?)$", RegexOptions.IgnoreCase) Then
            text = Regex.Replace(text, "<(script|style|head)\b.*?</\1>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            text = Regex.Replace(text, "<(br|/p|/div|/h\d|/li|/tr)\b[^>]*>", vbLf, RegexOptions.IgnoreCase)
            text = Net.WebUtility.HtmlDecode(Regex.Replace(text, "<[^>]*>", ""))
        End If
        Lines = text.Replace(vbCr, "").Split(CChar(vbLf))
    End Sub

    Public Sub SaveAs(ByVal fileName As Object)
        Using package As WordprocessingDocument = WordprocessingDocument.Create(CStr(fileName), DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            Dim body As New W.Body(Lines.Select(Function(line) New W.Paragraph(New W.Run(New W.Text(line) With {.Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve}))))
            package.AddMainDocumentPart().Document = New W.Document(body)
        End Using
    End Sub

    Public Sub Close()
    End Sub
End Class
