' STAND-IN for DSOFile.OleDocumentPropertiesClass, the COM component (dsofile.dll) that reads and
' writes the document properties of an OLE compound document (.doc, .xls, .ppt). There is no COM
' here; this class has only the members that 004 FileProsEditor calls, and hands the real work on
' the file's SummaryInformation property set to NPOI's HPSF.

Public Class OleDocumentPropertiesClass

    Private m_sFile As String
    Private m_oFileSystem As POIFSFileSystem
    Private m_oSummary As SummaryProperties
    Private m_fReadOnly As Boolean

    ''' <summary>Opens an OLE document; throws for a file that is missing or no OLE document.</summary>
    Public Sub Open(ByVal sFileName As String)
        Using stream As New IO.FileStream(sFileName, IO.FileMode.Open, IO.FileAccess.Read)
            m_oFileSystem = New POIFSFileSystem(stream)
        End Using
        m_sFile = sFileName
        m_fReadOnly = (IO.File.GetAttributes(sFileName) And IO.FileAttributes.ReadOnly) <> 0
        Dim info As SummaryInformation
        If m_oFileSystem.Root.HasEntry(SummaryInformation.DEFAULT_STREAM_NAME) Then
            info = CType(PropertySetFactory.Create(m_oFileSystem.Root, SummaryInformation.DEFAULT_STREAM_NAME), SummaryInformation)
        Else
            info = PropertySetFactory.CreateSummaryInformation()
        End If
        m_oSummary = New SummaryProperties(info)
    End Sub

    Public ReadOnly Property IsReadOnly() As Boolean
        Get
            Return m_fReadOnly
        End Get
    End Property

    Public ReadOnly Property SummaryProperties() As SummaryProperties
        Get
            Return m_oSummary
        End Get
    End Property

    ''' <summary>Writes the summary properties back into the document's file.</summary>
    Public Sub Save()
        m_oSummary.Info.Write(m_oFileSystem.Root, SummaryInformation.DEFAULT_STREAM_NAME)
        Using buffer As New IO.MemoryStream()
            m_oFileSystem.WriteFileSystem(buffer)
            IO.File.WriteAllBytes(m_sFile, buffer.ToArray())
        End Using
    End Sub

    Public Sub Close()
        If m_oFileSystem IsNot Nothing Then m_oFileSystem.Close()
        m_oFileSystem = Nothing
        m_oSummary = Nothing
    End Sub

End Class

''' <summary>The document's summary properties, read from and written to its SummaryInformation.</summary>
Public Class SummaryProperties

    Friend ReadOnly Info As SummaryInformation

    Friend Sub New(ByVal info As SummaryInformation)
        Me.Info = info
    End Sub

    Public Property Title() As String
        Get
            Return Info.Title
        End Get
        Set(ByVal value As String)
            Info.Title = value
        End Set
    End Property

    Public Property Author() As String
        Get
            Return Info.Author
        End Get
        Set(ByVal value As String)
            Info.Author = value
        End Set
    End Property

    Public Property Keywords() As String
        Get
            Return Info.Keywords
        End Get
        Set(ByVal value As String)
            Info.Keywords = value
        End Set
    End Property

    Public Property Subject() As String
        Get
            Return Info.Subject
        End Get
        Set(ByVal value As String)
            Info.Subject = value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Return Info.Comments
        End Get
        Set(ByVal value As String)
            Info.Comments = value
        End Set
    End Property

End Class
