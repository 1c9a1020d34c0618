' On load, reads a tab-separated command line naming a GB2312 text file of image paths, one per
' line, plus the GIF settings. Each listed image is added in order to an AnimatedGifEncoder,
' progress is written to the registry, and the GIF is finished. If the disk is full, the user can
' retry, and then the program ends.
Partial Class Form1

    ''' <summary>
    ''' 固定代号表示UTF-8格式
    ''' </summary>
    ''' <remarks></remarks>
    Private Const Utf8Code As String = "UTF-8"

    ''' <summary>
    ''' 固定代号表示GB2312格式
    ''' </summary>
    ''' <remarks></remarks>
    Private Const Gb2312Code As String = "GB2312"
    ''' <summary>
    ''' Uses an ADODB.Stream in text mode so that Charset controls decoding, and returns the whole
    ''' file as one string.
    ''' </summary>
    Function ReadFile(ByVal FileUrlSrc As String, ByVal Charset As String) As String

        Dim aFileStream As Object = CreateObject("Adodb.Stream")
        aFileStream.type = 2 'adTypeText
        aFileStream.Mode = 3 'adModeReadWrite
        aFileStream.Charset = Charset
        aFileStream.Open
        aFileStream.LoadFromFile(FileUrlSrc)

        Dim aFileContent As Object = aFileStream.ReadText
        aFileStream.Close

        aFileStream = Nothing

        Return aFileContent

    End Function

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim iCurrentLine As Integer
        Dim iTotalLine As Integer
        Dim s As String = ""
        Dim xList() As String
        Dim lDelay As Long
        Dim lRepeat As Integer
        Dim sTmpoutput As String
        Dim fRate As Single
        Dim iQM As Integer = 98
        Dim iWidthOut As Integer = 0, iHeightOut As Integer = 0
        Dim bOut As Boolean
        Dim oGifEncoder As Gif.Components.AnimatedGifEncoder
        Dim xTmp() As String
        Dim comms As String
        Dim oPic As Image

        comms = Command()
        ' With no arguments there is nothing to build, so it beeps twice and ends the process.
        If comms = "" Then
            Beep()
            Beep()
            End
        End If
        ' Expects eight fields in order: list file, delay, repeat, frame rate, quality, width,
        ' height and output path.
        xTmp = Split(Command(), vbTab)

        s = ReadFile(xTmp(0), Gb2312Code)
       
        ' A trailing newline leaves an empty last entry, which is why the progress denominator is
        ' iTotalLine - 1.
        xList = Split(s, vbNewLine)

        lDelay = CLng(xTmp(1))
        lRepeat = CInt(xTmp(2))   '重复次数
        fRate = CSng(xTmp(3))
        iQM = xTmp(4)
        iWidthOut = xTmp(5)
        iHeightOut = xTmp(6)
        sTmpoutput = xTmp(7)


        '创建GIF编码器
        oGifEncoder = New Gif.Components.AnimatedGifEncoder

        oGifEncoder.Start(sTmpoutput)

        oGifEncoder.SetDelay(lDelay)       '设置帧延迟
        oGifEncoder.SetRepeat(lRepeat)
        If fRate > 0 Then
            oGifEncoder.SetFrameRate(fRate)
        End If

        oGifEncoder.SetQuality(iQM)

        ' A zero in either dimension skips SetSize.
        If (iWidthOut * iHeightOut) > 0 Then
            oGifEncoder.SetSize(iWidthOut, iHeightOut)   '设置分辨率
        End If

        iCurrentLine = 0
        iTotalLine = xList.Length

        Do While iCurrentLine < iTotalLine
            On Error Resume Next

            SaveSetting("PicsCut", "Default", "PicsToGif", (iCurrentLine + 1) & "/" & (iTotalLine - 1))

            On Error Resume Next
            oPic = Image.FromFile(xList(iCurrentLine))
            oGifEncoder.AddFrame(oPic)
            oPic.Dispose()

            ' Any error in loading, adding or disposing stops the loop, but the frames added so
            ' far are still finished.
            If Err.Number <> 0 Then
                Exit Do
            End If

            iCurrentLine = iCurrentLine + 1

        Loop
        Dim SE As MsgBoxResult
        Do
            On Error Resume Next
            oGifEncoder.Finish()
            ' Error 61 means the disk is full. Explorer opens the drive root once (for example
            ' "D:\"), and the prompt repeats until Cancel or success.
            If Err.Number = 61 Then
                If Not bOut Then
                    Shell("explorer.exe " & Strings.Left(sTmpoutput, 3), AppWinStyle.NormalFocus)
                    bOut = True
                End If
                SE = MsgBox("输出目录磁盘空间不足，请释放空间后重试！", MsgBoxStyle.RetryCancel + MsgBoxStyle.Critical, "消息")
            Else
                Exit Do
            End If
        Loop While SE = MsgBoxResult.Retry

        End

    End Sub
End Class
