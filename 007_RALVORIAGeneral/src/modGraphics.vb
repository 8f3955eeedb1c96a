Public Module modGraphics
    Public Function OverLayPhoto(ByVal PhotoFile As String, ByVal OverlayFile As String) As String
        Dim sExt As String = IO.Path.GetExtension(PhotoFile)
        ' Names the result next to the photo, e.g. "a.jpg" becomes "a_overlay.jpg".
        Dim sNewFile As String = PhotoFile.Replace(sExt, "_overlay" & sExt)

        Dim Photo, Overlay As Image
        Dim stream As New IO.FileStream(PhotoFile, IO.FileMode.Open, IO.FileAccess.Read)

        Photo = Image.FromStream(stream)
        Dim streamOverlay As New IO.FileStream(OverlayFile, IO.FileMode.Open, IO.FileAccess.Read)
        Overlay = Image.FromStream(streamOverlay)

        ' Output takes the overlay's size, so the photo is stretched to fit it, and drawing
        ' the overlay second keeps it on top.
        Dim bm As New Bitmap(Overlay.Width, Overlay.Height)
        Dim g = Graphics.FromImage(bm)
        g.DrawImage(Photo, 0, 0, Overlay.Width, Overlay.Height)
        g.DrawImage(Overlay, 0, 0, Overlay.Width, Overlay.Height)
        ' An image read from a stream needs that stream open until it has been drawn.
        stream.Close()
        streamOverlay.Close()
        ' Saved through a stream: GDI+ gets no file name, so a name with backslashes also works here.
        Using fs As New IO.FileStream(sNewFile, IO.FileMode.Create)
            bm.Save(fs, Imaging.ImageFormat.Jpeg)
        End Using
        Return sNewFile
    End Function

    Public Sub CopyAndResize(ByVal PhotoFile As String, ByVal NewFile As String, ByVal RemoveOriginal As Boolean)
        ' gsFotoFileSize must hold "width,height" as integers, e.g. "800,600".
        Dim aFotoFileSize As String() = gsFotoFileSize.Split(",")
        Dim nWidth As Integer = 0
        Dim nHeight As Integer = 0

        nWidth = Convert.ToInt32(aFotoFileSize(0))
        nHeight = Convert.ToInt32(aFotoFileSize(1))


        Dim aImg As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(PhotoFile)))
        ' Create a new bitmap and draw the result on it.
        Dim iRescaled As New Bitmap(nWidth, nHeight, Imaging.PixelFormat.Format24bppRgb)
        Dim gr_dest As Graphics = Graphics.FromImage(iRescaled)
        ' Aspect ratio is not kept.
        gr_dest.DrawImage(aImg, 0, 0, nWidth, nHeight)
        Using fs As New IO.FileStream(NewFile, IO.FileMode.Create)
            iRescaled.Save(fs, Imaging.ImageFormat.Jpeg)
        End Using
        gr_dest.Dispose()
        aImg.Dispose()
        ' Runs only after Save returned, so a failed save keeps the original.
        If RemoveOriginal = True Then System.IO.File.Delete(PhotoFile)
    End Sub

End Module
