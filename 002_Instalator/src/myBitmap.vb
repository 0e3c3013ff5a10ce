Imports System.Windows.Media
Imports System.Windows.Media.Imaging

''' <summary>
''' Image helpers for the install and uninstall windows.
''' </summary>
Public Class myBitmap
    ''' <summary>The image behind a pack URI such as "/InstMP3Loader;component/pics/MP3Loader.ico".</summary>
    Public Shared Function UriToImageSource(ByVal Source As Uri) As ImageSource
        Return New BitmapImage(Source)
    End Function
End Class
