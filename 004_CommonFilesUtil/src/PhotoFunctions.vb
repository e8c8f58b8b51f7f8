' Three helpers each open an image file as a Bitmap, wrap it in clExifImageMetaFile, read one
' property (DateTimeOriginal, DateTimeLastModified or EquipmentMaker), then dispose both objects
' and return the value. On any exception the bitmap is disposed if it was created, the message
' goes into the ByRef err, and a sentinel is returned: Date.MinValue or an empty string.
Option Strict On

Public Module PhotoFunctions

    Public Function GetImageDateTaken(PicFile As String, ByRef err As String) As Date
        ' err is cleared first, so an empty err after the call means the read succeeded.
        err = ""
        ' Declared outside the Try so the Catch block can still dispose it.
        Dim Bx As Drawing.Bitmap = Nothing
        Try

            ' A missing or non-image file throws here, reaching Catch with Bx still Nothing.
            Bx = New Drawing.Bitmap(PicFile)
            Dim DT As Date
            Dim ThisExifImg As clExifImageMetaFile = New clExifImageMetaFile(Bx)
            DT = ThisExifImg.DateTimeOriginal
            ThisExifImg.Dispose()
            ThisExifImg = Nothing
            Bx.Dispose()
            Bx = Nothing
            Return DT

        Catch ex As Exception
            ' This inner Try swallows any dispose error, so err keeps the original exception
            ' message.
            Try
                If Not IsNothing(Bx) Then
                    Bx.Dispose()
                    Bx = Nothing
                End If
            Catch
            End Try
            err = ex.Message
            Return Date.MinValue

        End Try

    End Function


    Public Function GetImageDateModified(PicFile As String, ByRef err As String) As Date
        err = ""
        Dim Bx As Drawing.Bitmap = Nothing
        Try
            Bx = New Drawing.Bitmap(PicFile)
            Dim DT As Date
            Dim ThisExifImg As clExifImageMetaFile = New clExifImageMetaFile(Bx)
            DT = ThisExifImg.DateTimeLastModified
            ThisExifImg.Dispose()
            ThisExifImg = Nothing
            Bx.Dispose()
            Bx = Nothing
            Return DT
        Catch ex As Exception
            Try
                If Not IsNothing(Bx) Then
                    Bx.Dispose()
                    Bx = Nothing
                End If
            Catch
            End Try
            err = ex.Message
            Return Date.MinValue

        End Try
    End Function
    Public Function GetImageCameraName(PicFile As String, ByRef err As String) As String
        err = ""
        Dim Bx As Drawing.Bitmap = Nothing
        Try
            Bx = New Drawing.Bitmap(PicFile)
            Dim ThisExifImg As clExifImageMetaFile = New clExifImageMetaFile(Bx)
            Dim CN As String = ThisExifImg.EquipmentMaker
            ThisExifImg.Dispose()
            ThisExifImg = Nothing
            Bx.Dispose()
            Bx = Nothing
            Return CN
        Catch ex As Exception
            Try
                If Not IsNothing(Bx) Then
                    Bx.Dispose()
                    Bx = Nothing
                End If
            Catch
            End Try
            err = ex.Message
            ' Check err to tell a failure apart from a value that is simply blank.
            Return ""

        End Try

    End Function


End Module
