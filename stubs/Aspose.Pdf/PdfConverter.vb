' STAND-IN for the Aspose.Pdf library (a paid licence, not to be had here): the part of its
' Facades.PdfConverter that 010 YCPdf2Jpg calls, turning a PDF's pages into pictures. PDFsharp
' counts the pages; rendering is a renderer's work and goes to Ghostscript (gs, Debian's
' ghostscript package): one JPEG a page, or all pages into one LZW-compressed TIFF.
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Namespace Aspose.Pdf.Facades

    Public Class PdfConverter

        Private Const DefaultResolution As Integer = 150

        Private PdfFile As String
        Private NextPage As Integer
        Private Count As Integer

        ''' <summary>Takes the PDF whose pages are to be converted.</summary>
        Public Sub BindPdf(ByVal fileName As String)
            PdfFile = Document.LocalPath(fileName)
            Using pdf As PdfDocument = PdfReader.Open(PdfFile, PdfDocumentOpenMode.Import)
                Count = pdf.PageCount
            End Using
            NextPage = 0
        End Sub

        Public ReadOnly Property PageCount As Integer
            Get
                Return Count
            End Get
        End Property

        ''' <summary>Starts the conversion at the first page.</summary>
        Public Sub DoConvert()
            NextPage = 1
        End Sub

        Public Function HasNextImage() As Boolean
            Return NextPage >= 1 And NextPage <= Count
        End Function

        ''' <summary>Writes the next page as a JPEG picture to outputFile.</summary>
        Public Sub GetNextImage(ByVal outputFile As String)
            Dim page As Integer = NextPage
            NextPage += 1
            RunGhostscript("-sDEVICE=jpeg", DefaultResolution, page, page, outputFile)
        End Sub

        ''' <summary>Writes every page into one LZW-compressed TIFF; resolution in dots per inch, 0 for the default.</summary>
        Public Sub SaveAsTIFF(ByVal outputFile As String, ByVal resolution As Integer)
            If resolution = 0 Then resolution = DefaultResolution
            RunGhostscript("-sDEVICE=tiff24nc -sCompression=lzw", resolution, 1, Count, outputFile)
        End Sub

        Public Sub Close()
            PdfFile = Nothing
            Count = 0
            NextPage = 0
        End Sub

        Private Sub RunGhostscript(ByVal deviceOptions As String, ByVal resolution As Integer, ByVal firstPage As Integer, ByVal lastPage As Integer, ByVal outputFile As String)
            ' gs takes "%" in an output name as a page number: "%%" is a plain "%".
            Dim output As String = Document.LocalPath(outputFile).Replace("%", "%%")
            Dim info As New ProcessStartInfo("gs")
            info.Arguments = "-q -dNOPAUSE -dBATCH -dSAFER " & deviceOptions & " -r" & resolution &
                " -dFirstPage=" & firstPage & " -dLastPage=" & lastPage &
                " " & Quote("-sOutputFile=" & output) & " " & Quote(PdfFile)
            info.UseShellExecute = False
            info.RedirectStandardError = True
            Using gs As Process = Process.Start(info)
                Dim errors As String = gs.StandardError.ReadToEnd()
                gs.WaitForExit()
                ' gs 10 ends with 0 even where it could not open the output file.
                If gs.ExitCode <> 0 Or errors.Contains("Could not open the file") Then Throw New System.IO.IOException("gs could not write " & outputFile & ": " & errors)
            End Using
        End Sub

        Private Shared Function Quote(ByVal argument As String) As String
            Return """" & argument.Replace("""", "\""") & """"
        End Function

    End Class

End Namespace
