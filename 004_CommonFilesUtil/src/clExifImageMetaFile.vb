Imports System.Globalization

''' <summary>
''' The EXIF tags PhotoFunctions reads from a bitmap: capture date (0x9003), last change (0x0132)
''' and camera maker (0x010F). A missing date is Date.MinValue, a missing maker "".
''' </summary>
Public Class clExifImageMetaFile
    Implements IDisposable

    Private _bitmap As Bitmap

    Public Sub New(ByVal bmp As Bitmap)
        _bitmap = bmp
    End Sub

    Public ReadOnly Property DateTimeOriginal As Date
        Get
            Return ReadDate(&H9003)
        End Get
    End Property

    Public ReadOnly Property DateTimeLastModified As Date
        Get
            Return ReadDate(&H132)
        End Get
    End Property

    Public ReadOnly Property EquipmentMaker As String
        Get
            Return ReadText(&H10F)
        End Get
    End Property

    Private Function ReadText(ByVal tag As Integer) As String
        If IsNothing(_bitmap) OrElse Not _bitmap.PropertyIdList.Contains(tag) Then Return ""
        Return System.Text.Encoding.ASCII.GetString(_bitmap.GetPropertyItem(tag).Value).TrimEnd(Chr(0)).Trim
    End Function

    Private Function ReadDate(ByVal tag As Integer) As Date
        Dim d As Date
        If Date.TryParseExact(ReadText(tag), "yyyy:MM:dd HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
        Return Date.MinValue
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _bitmap = Nothing
    End Sub
End Class
