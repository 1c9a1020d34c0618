' STAND-IN for the Aspose.Pdf library (a paid licence, not to be had here): the part of its
' Facades.PdfFileEditor that 010 YCPdf2Jpg calls, merging PDFs into one. PDFsharp does the work.
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Namespace Aspose.Pdf.Facades

    Public Class PdfFileEditor

        ''' <summary>Writes the pages of every file in inputFiles, in order, into outputFile.
        ''' Returns False when a file cannot be read or the result cannot be written.</summary>
        Public Function Concatenate(ByVal inputFiles() As String, ByVal outputFile As String) As Boolean
            Try
                Using merged As New PdfDocument()
                    For Each f As String In inputFiles
                        Using source As PdfDocument = PdfReader.Open(Document.LocalPath(f), PdfDocumentOpenMode.Import)
                            For Each p As PdfPage In source.Pages
                                merged.AddPage(p)
                            Next
                        End Using
                    Next
                    merged.Save(Document.LocalPath(outputFile))
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
