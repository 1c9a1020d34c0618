''' <summary>
''' Applies document summary properties to files on request from another process, with the registry
''' value Pros (app FilesBatRename, section Default) as a shared mailbox. The main loop reads that
''' value without pausing, splits a request into a file path and five property strings, and passes
''' them to ModifyFileProperties. It then writes one of two status strings back into the same value.
''' ModifyFileProperties opens the file through DSOFile, sets the summary fields, saves and closes
''' it, and reports success as a Boolean.
''' </summary>
Module Main

    Dim Ops As String
    Dim m_oDocument As DSOFile.OleDocumentPropertiesClass
    Dim m_fOpenedReadOnly As Boolean


    <STAThread()> _
    Public Sub main()
        While 1 = 1
            Ops = GetSetting("FilesBatRename", "Default", "Pros")

            ' End stops the whole process, so an empty value or "over" is the only way out of the
            ' loop.
            If Ops = "" Or Ops = "over" Then End


            ' The two status strings are skipped so a finished request is not applied again, and
            ' the loop waits for a new request.
            If (Ops <> "修改成功") And (Ops <> "修改失败") Then

                Dim Fields() As String
                ' A request needs at least six MKW-separated parts in this order: path, keywords,
                ' subject, title, author, comments. Any extra parts are ignored.
                Fields = Split(Ops, "MKW")

                Dim NewSubject As String
                Dim sFile As String
                Dim NewKeyword As String
                Dim NewTitle As String
                Dim NewAuthor As String
                Dim NewComment As String
                Dim IsSuccess As Boolean

                sFile = Fields(0)
                NewKeyword = Fields(1)
                NewSubject = Fields(2)
                NewTitle = Fields(3)
                NewAuthor = Fields(4)
                NewComment = Fields(5)

                IsSuccess = ModifyFileProperties(sFile, NewKeyword, NewSubject, NewTitle, NewAuthor, NewComment)

                If IsSuccess Then
                    SaveSetting("FilesBatRename", "Default", "Pros", "修改成功")
                Else
                    SaveSetting("FilesBatRename", "Default", "Pros", "修改失败")
                End If

            End If

        End While
    End Sub

    Private Function ModifyFileProperties _
        (ByVal sFile As String, _
         ByVal KeyWord As String, _
         ByVal Subject As String, _
         ByVal Title As String, _
         ByVal Author As String, _
         ByVal Comments As String) As Boolean

        m_oDocument = New DSOFile.OleDocumentPropertiesClass
        ' With Resume Next, a failure sets Err instead of throwing, so the Err checks after Open
        ' and Save decide the result.
        On Error Resume Next


        m_oDocument.Open(sFile)
        If (Err.Number <> 0) Then
            'File not found or cannot be opened (probably being used by
            'another application).
            m_oDocument = Nothing
            ModifyFileProperties = False
            Exit Function
        End If

        m_fOpenedReadOnly = m_oDocument.IsReadOnly

        With m_oDocument.SummaryProperties
            .Title = Title
            .Author = Author
            .Keywords = KeyWord
            .Subject = Subject
            .Comments = Comments
        End With

        On Error Resume Next
        m_oDocument.Save()
        ' A failed save still closes the document before returning False.
        If Err.Number <> 0 Then
            m_oDocument.Close()
            m_oDocument = Nothing
            ModifyFileProperties = False
            Exit Function
        End If

        m_oDocument.Close()
        m_oDocument = Nothing

        ModifyFileProperties = True

    End Function
End Module
