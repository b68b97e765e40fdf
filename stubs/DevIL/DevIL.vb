' Stand-in for the DevIL image library's .NET wrapper, which no package registry serves:
' only the LoadBitmap that the program calls. The decoding is done by the system's DevIL
' library (Debian's libdevil1c2, libIL.so.1).

Namespace DevIL
    ''' <summary>
    ''' Loads an image through the system's native DevIL library as BGRA bytes with an upper-left
    ''' origin, copies the pixels into a locked 32-bit ARGB Bitmap, and frees the DevIL image in
    ''' every case, throwing IOException when loading or conversion fails.
    ''' </summary>
    Public Class DevIL
        Private Const IL_BGRA As Integer = &H80E1
        Private Const IL_UNSIGNED_BYTE As Integer = &H1401
        Private Const IL_ORIGIN_SET As Integer = &H600
        Private Const IL_ORIGIN_UPPER_LEFT As Integer = &H602
        Private Const IL_IMAGE_WIDTH As Integer = &HDE4
        Private Const IL_IMAGE_HEIGHT As Integer = &HDE5

        Private Declare Sub ilInit Lib "libIL.so.1" ()
        Private Declare Sub ilGenImages Lib "libIL.so.1" (num As Integer, ByRef image As Integer)
        Private Declare Sub ilBindImage Lib "libIL.so.1" (image As Integer)
        Private Declare Sub ilDeleteImages Lib "libIL.so.1" (num As Integer, ByRef image As Integer)
        Private Declare Function ilEnable Lib "libIL.so.1" (mode As Integer) As Byte
        Private Declare Function ilOriginFunc Lib "libIL.so.1" (mode As Integer) As Byte
        Private Declare Ansi Function ilLoadImage Lib "libIL.so.1" (fileName As String) As Byte
        Private Declare Function ilConvertImage Lib "libIL.so.1" (format As Integer, type As Integer) As Byte
        Private Declare Function ilGetInteger Lib "libIL.so.1" (mode As Integer) As Integer
        Private Declare Function ilCopyPixels Lib "libIL.so.1" (x As Integer, y As Integer, z As Integer, width As Integer, height As Integer, depth As Integer, format As Integer, type As Integer, data As IntPtr) As Integer

        Public Shared Function LoadBitmap(path As String) As Bitmap
            path = path.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
            ilInit()
            ilEnable(IL_ORIGIN_SET)
            ilOriginFunc(IL_ORIGIN_UPPER_LEFT)
            Dim image As Integer
            ilGenImages(1, image)
            ilBindImage(image)
            Try
                If ilLoadImage(path) = 0 OrElse ilConvertImage(IL_BGRA, IL_UNSIGNED_BYTE) = 0 Then
                    Throw New IOException("DevIL could not read " & path)
                End If
                Dim width As Integer = ilGetInteger(IL_IMAGE_WIDTH)
                Dim height As Integer = ilGetInteger(IL_IMAGE_HEIGHT)
                Dim bm As New Bitmap(width, height, PixelFormat.Format32bppArgb)
                Dim data As BitmapData = bm.LockBits(New Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
                ilCopyPixels(0, 0, 0, width, height, 1, IL_BGRA, IL_UNSIGNED_BYTE, data.Scan0)
                bm.UnlockBits(data)
                Return bm
            Finally
                ilDeleteImages(1, image)
            End Try
        End Function
    End Class
End Namespace
