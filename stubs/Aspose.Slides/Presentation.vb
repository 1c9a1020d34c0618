' REPLACEMENT for the Aspose.Slides library (paid, not to be had here), holding only what 009 CyveNix
' reads: a PowerPoint 2007 presentation's (.pptx) slide count and document properties, through
' DocumentFormat.OpenXml. A file that is no such package fails to open.
Namespace Aspose.Slides

    Public Class Presentation
        Public ReadOnly Property Slides As New SlideCollection
        Public ReadOnly Property DocumentProperties As New DocumentProperties

        ''' <summary>An empty presentation.</summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal fileName As String)
            Using package As PresentationDocument = PresentationDocument.Open(fileName, False)
                Dim ids = package.PresentationPart.Presentation.SlideIdList
                Slides.Count = If(ids Is Nothing, 0, ids.ChildElements.Count)
                Dim core As IPackageProperties = package.PackageProperties
                DocumentProperties.Title = core.Title
                DocumentProperties.Author = core.Creator
                DocumentProperties.Subject = core.Subject
                DocumentProperties.Keywords = core.Keywords
                Integer.TryParse(package.ExtendedFilePropertiesPart?.Properties?.Words?.Text, DocumentProperties.Words)
            End Using
        End Sub
    End Class

    Public Class SlideCollection
        Public Property Count As Integer
    End Class

    Public Class DocumentProperties
        Public Property Title As String
        Public Property Author As String
        Public Property Subject As String
        Public Property Keywords As String
        Public Property Words As Integer
    End Class

End Namespace
