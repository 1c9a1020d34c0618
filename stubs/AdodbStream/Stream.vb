' STAND-IN for the COM object ADODB.Stream, which this machine lacks (no COM): only the members
' that 001 PicsToAniGif calls through CreateObject("Adodb.Stream") to read a text file in a given
' charset. CreateObject finds this class by its ProgId in the program's folder (bin/).
<Runtime.InteropServices.ProgId("Adodb.Stream")>
Public Class Stream

    ''' <summary>2 = text (adTypeText), 1 = binary.</summary>
    Public Property Type As Integer = 2
    ''' <summary>3 = read and write (adModeReadWrite).</summary>
    Public Property Mode As Integer
    ''' <summary>The text's charset, such as "GB2312" or "UTF-8".</summary>
    Public Property Charset As String = "Unicode"

    Private bytes() As Byte

    Public Sub Open()
        bytes = New Byte() {}
    End Sub

    Public Sub LoadFromFile(ByVal fileName As String)
        bytes = IO.File.ReadAllBytes(fileName)
    End Sub

    ''' <summary>The whole text loaded, decoded in Charset.</summary>
    Public Function ReadText() As String
        Return Text.Encoding.GetEncoding(Charset).GetString(bytes)
    End Function

    Public Sub Close()
        bytes = Nothing
    End Sub

End Class
