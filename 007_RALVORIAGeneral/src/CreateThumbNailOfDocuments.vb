Imports System.Runtime.InteropServices

''' <summary>
''' Thumbnails for GetThumbnailOfDocument. The shell's thumbnail service does not exist here, so a
''' picture file is scaled to fit width x height and any other file gets its associated icon. The
''' "HBITMAP" handed between the three calls is a handle to the managed bitmap.
''' </summary>
Friend Module CreateThumbNailOfDocuments

    Function GetHBitmap(ByVal fileName As String, ByVal width As Integer, ByVal height As Integer, ByVal options As RALVORIA_General_Functions.GetThumbnailOfDocument_ThumbnailOptions) As IntPtr
        Dim loSource As Image = Nothing
        If (options And RALVORIA_General_Functions.GetThumbnailOfDocument_ThumbnailOptions.IconOnly) = 0 Then
            Try
                loSource = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(fileName)))
            Catch ex As ArgumentException
            End Try
        End If
        If loSource Is Nothing Then
            If (options And RALVORIA_General_Functions.GetThumbnailOfDocument_ThumbnailOptions.ThumbnailOnly) <> 0 Then Throw New ArgumentException("No thumbnail for " & fileName)
            loSource = Icon.ExtractAssociatedIcon(fileName).ToBitmap
        End If
        Dim ldScale As Double = Math.Min(width / loSource.Width, height / loSource.Height)
        Dim loThumb As New Bitmap(loSource, Math.Max(1, CInt(loSource.Width * ldScale)), Math.Max(1, CInt(loSource.Height * ldScale)))
        loSource.Dispose()
        Return GCHandle.ToIntPtr(GCHandle.Alloc(loThumb))
    End Function

    Function GetBitmapFromHBitmap(ByVal hBitmap As IntPtr) As Bitmap
        Return CType(GCHandle.FromIntPtr(hBitmap).Target, Bitmap)
    End Function

    Sub DeleteObject(ByVal hBitmap As IntPtr)
        GCHandle.FromIntPtr(hBitmap).Free()
    End Sub

End Module
