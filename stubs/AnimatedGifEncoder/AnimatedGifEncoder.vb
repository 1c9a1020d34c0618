' STAND-IN for Gif.Components.AnimatedGifEncoder, an outside GIF encoder that no served package
' provides: only the members that 001 PicsToAniGif calls. It writes a GIF89a animation, one frame
' a picture, at the set size (else the first picture's), with the delay or frame rate and the
' repeat count (0 = for ever). System.Drawing encodes each frame as a single GIF with its own
' palette (libgdiplus cannot write several frames); Finish splices those frames into one file
' with a graphic control extension each and a NETSCAPE2.0 loop extension. The quality is taken
' but the palette is the one System.Drawing chooses.
Namespace Gif.Components

    Public Class AnimatedGifEncoder

        Private file As String
        Private width, height As Integer
        Private delay As Integer            ' hundredths of a second
        Private repeat As Integer = -1      ' -1: play once, no loop extension
        Private ReadOnly frames As New List(Of Byte())

        ''' <summary>Begins a GIF to be written to this file on Finish.</summary>
        Public Sub Start(ByVal file As String)
            Me.file = file
            frames.Clear()
        End Sub

        ''' <summary>The time each frame shows, in milliseconds.</summary>
        Public Sub SetDelay(ByVal ms As Integer)
            delay = CInt(Math.Round(ms / 10.0))
        End Sub

        ''' <summary>Frames a second; replaces the delay.</summary>
        Public Sub SetFrameRate(ByVal fps As Single)
            If fps > 0 Then delay = CInt(Math.Round(100 / fps))
        End Sub

        ''' <summary>How many times the animation plays again; 0 for ever.</summary>
        Public Sub SetRepeat(ByVal iter As Integer)
            repeat = iter
        End Sub

        ''' <summary>Taken and not used: System.Drawing chooses each frame's palette.</summary>
        Public Sub SetQuality(ByVal quality As Integer)
        End Sub

        ''' <summary>The GIF's size; each picture is drawn to it.</summary>
        Public Sub SetSize(ByVal w As Integer, ByVal h As Integer)
            width = w
            height = h
        End Sub

        ''' <summary>Adds the picture as the next frame, drawn at the GIF's size.</summary>
        Public Sub AddFrame(ByVal im As Image)
            If width <= 0 OrElse height <= 0 Then
                width = im.Width
                height = im.Height
            End If
            Using frame As New Bitmap(width, height, Imaging.PixelFormat.Format24bppRgb)
                Using g As Graphics = Graphics.FromImage(frame), edges As New Imaging.ImageAttributes()
                    g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    edges.SetWrapMode(Drawing2D.WrapMode.TileFlipXY)
                    g.DrawImage(im, New Rectangle(0, 0, width, height), 0, 0, im.Width, im.Height, GraphicsUnit.Pixel, edges)
                End Using
                Using one As New IO.MemoryStream()
                    frame.Save(one, Imaging.ImageFormat.Gif)
                    frames.Add(one.ToArray())
                End Using
            End Using
        End Sub

        ''' <summary>Writes the GIF file with every frame added.</summary>
        Public Sub Finish()
            Using out As New IO.FileStream(file, IO.FileMode.Create)
                Dim w As New IO.BinaryWriter(out)
                w.Write(Text.Encoding.ASCII.GetBytes("GIF89a"))
                w.Write(CUShort(width)) : w.Write(CUShort(height))
                w.Write(New Byte() {0, 0, 0})   ' no global colour table; every frame has its own
                If repeat >= 0 Then
                    w.Write(New Byte() {&H21, &HFF, 11})
                    w.Write(Text.Encoding.ASCII.GetBytes("NETSCAPE2.0"))
                    w.Write(New Byte() {3, 1}) : w.Write(CUShort(repeat)) : w.Write(CByte(0))
                End If
                For Each gif As Byte() In frames
                    w.Write(New Byte() {&H21, &HF9, 4, 0}) : w.Write(CUShort(delay)) : w.Write(New Byte() {0, 0})
                    WriteImage(w, gif)
                Next
                w.Write(CByte(&H3B))
                w.Flush()
            End Using
        End Sub

        ' Copies the first image of a single GIF: its descriptor, with the global colour table
        ' made its local one, and its LZW data.
        Private Shared Sub WriteImage(ByVal w As IO.BinaryWriter, ByVal gif As Byte())
            Dim globalTable As Byte() = {}
            Dim flags As Byte = gif(10)
            Dim p As Integer = 13
            If (flags And &H80) <> 0 Then
                globalTable = New Byte(3 * (2 << (flags And 7)) - 1) {}
                Array.Copy(gif, p, globalTable, 0, globalTable.Length)
                p += globalTable.Length
            End If
            Do While gif(p) = &H21                          ' skip extensions
                p += 2
                Do While gif(p) <> 0 : p += gif(p) + 1 : Loop
                p += 1
            Loop
            Dim start As Integer = p                        ' image descriptor, 0x2C
            Dim local As Byte = gif(p + 9)
            If (local And &H80) = 0 AndAlso globalTable.Length > 0 Then
                w.Write(gif, p, 9)
                w.Write(CByte((local And &H40) Or &H80 Or (flags And 7)))
                w.Write(globalTable)
                start = p + 10
            End If
            p += 10
            If (local And &H80) <> 0 Then p += 3 * (2 << (local And 7))
            p += 1                                          ' LZW minimum code size
            Do While gif(p) <> 0 : p += gif(p) + 1 : Loop
            w.Write(gif, start, p + 1 - start)
        End Sub

    End Class

End Namespace
