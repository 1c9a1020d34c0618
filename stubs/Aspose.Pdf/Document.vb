' STAND-IN for the Aspose.Pdf library (a paid licence, not to be had here): the part of its
' Document that 010 YCPdf2Jpg and 009 CyveNix call, and no more. PDFsharp does the work: it reads
' a PDF, deletes pages, reads the document information and saves.
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Namespace Aspose.Pdf

    ''' <summary>A PDF document, opened from a file or new and empty.</summary>
    Public Class Document

        Friend ReadOnly Pdf As PdfDocument

        Public Sub New()
            Pdf = New PdfDocument()
        End Sub

        Public Sub New(ByVal fileName As String)
            Pdf = PdfReader.Open(LocalPath(fileName), PdfDocumentOpenMode.Modify)
        End Sub

        Public ReadOnly Property Pages As PageCollection
            Get
                Return New PageCollection(Pdf)
            End Get
        End Property

        Public ReadOnly Property Info As DocumentInfo
            Get
                Return New DocumentInfo(Pdf.Info)
            End Get
        End Property

        Public Sub Save(ByVal fileName As String)
            Pdf.Save(LocalPath(fileName))
        End Sub

        ''' <summary>Conversion to PDF/A checks and mends a whole document: that engine is not
        ''' rebuilt here, so this stand-in refuses it.</summary>
        Public Function Convert(ByVal outputFile As String, ByVal format As PdfFormat, ByVal action As ConvertErrorAction) As Boolean
            Throw New NotSupportedException("The Aspose.Pdf stand-in converts no document to " & format.ToString())
        End Function

        ''' <summary>A path as the callers write it ("\" under MONO_IOMAP), as this system takes it.</summary>
        Friend Shared Function LocalPath(ByVal fileName As String) As String
            If System.IO.Path.DirectorySeparatorChar = "/"c Then Return fileName.Replace("\", "/")
            Return fileName
        End Function

    End Class

    ''' <summary>The pages of a document, numbered from 1.</summary>
    Public Class PageCollection

        Private ReadOnly Pdf As PdfDocument

        Friend Sub New(ByVal pdf As PdfDocument)
            Me.Pdf = pdf
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Pdf.PageCount
            End Get
        End Property

        ''' <summary>Deletes page number pageNumber (1 is the first); throws for a page that isn't there.</summary>
        Public Sub Delete(ByVal pageNumber As Integer)
            If pageNumber < 1 Or pageNumber > Pdf.PageCount Then
                Throw New IndexOutOfRangeException("No page " & pageNumber & " in a document of " & Pdf.PageCount & " pages")
            End If
            Pdf.Pages.RemoveAt(pageNumber - 1)
        End Sub

    End Class

    ''' <summary>The document information a reader shows: title, author, subject, keywords.</summary>
    Public Class DocumentInfo

        Private ReadOnly Info As PdfDocumentInformation

        Friend Sub New(ByVal info As PdfDocumentInformation)
            Me.Info = info
        End Sub

        Public ReadOnly Property Title As String
            Get
                Return Info.Title
            End Get
        End Property

        Public ReadOnly Property Author As String
            Get
                Return Info.Author
            End Get
        End Property

        Public ReadOnly Property Subject As String
            Get
                Return Info.Subject
            End Get
        End Property

        Public ReadOnly Property Keywords As String
            Get
                Return Info.Keywords
            End Get
        End Property

    End Class

    Public Enum PdfFormat
        PDF_A_1A
    End Enum

    Public Enum ConvertErrorAction
        Delete
    End Enum

End Namespace
