' Holds one audio or video recording attached to a performance session and converts it to and from
' an "AudioVideo" XML element. The recording's timing is kept as a start time plus a length in
' seconds, from which EndTime is derived. ToXml splits FilePath into FileName and Directory
' attributes and writes the end time, not the duration. FromXml fills an existing instance by
' rejoining those attributes into FilePath and recomputing DurationSec from the start and end
' attributes.
Imports CommonFilesUtil.modUtilities

Namespace PerformanceObjects

    Public Class clAudioVideo

        ''' <summary>
        ''' Full path of the media file; FileName and Directory are both derived from it on every
        ''' read.
        ''' </summary>
        Public FilePath As String
        Public IsVideo As Boolean
        ''' <summary>
        ''' Set True by FromXml only when the StartTime attribute is present and converts to a Date.
        ''' </summary>
        Public HasSynch As Boolean
        Public StartTime As Date
        Public DurationSec As Double
        Public Comments As String
        Public Colour As Color
        Public Type As String

        Public Sub New()
            IsVideo = True
            HasSynch = False
            StartTime = Date.MinValue
            DurationSec = 0
            Comments = ""
            ' Default colour is opaque cyan, the same colour FromXml uses for video records that
            ' carry no R/G/B attributes.
            Colour = Color.FromArgb(255, Color.Cyan.R, Color.Cyan.G, Color.Cyan.B)
            Type = ""
        End Sub

        Public ReadOnly Property FileName As String
            Get
                ' A Nothing FilePath compares equal to "" in Visual Basic, so it also takes this
                ' branch and returns "".
                Select Case FilePath
                    Case ""
                        Return ""
                    Case Else
                        Try
                            ' GetFileName throws on malformed paths; the catch turns that into an
                            ' empty name.
                            Return IO.Path.GetFileName(FilePath)
                        Catch ex As Exception
                            Return ""
                        End Try
                End Select
            End Get
        End Property

        Public ReadOnly Property Directory As String
            Get
                Select Case FilePath
                    Case ""
                        Return ""
                    Case Else
                        ' The directory is reported only for a file that exists on disk, so a
                        ' missing file yields "" here and is written as an empty Directory
                        ' attribute by ToXml.
                        If IO.File.Exists(FilePath) = False Then Return ""
                        Try
                            Return IO.Path.GetDirectoryName(FilePath)
                        Catch ex As Exception
                            Return ""
                        End Try
                End Select
            End Get
        End Property

        Public ReadOnly Property EndTime As Date
            Get
                ' Example: StartTime 10:00:00 with DurationSec 90 gives an EndTime of 10:01:30.
                Return StartTime.AddSeconds(DurationSec)
            End Get
        End Property

        Public Function Clone() As clAudioVideo
            ' Color is a structure, so the clone gets its own copy of the colour value.
            Return New clAudioVideo With {.FilePath = FilePath,
                                          .IsVideo = IsVideo,
                                          .HasSynch = HasSynch,
                                          .StartTime = StartTime,
                                          .DurationSec = DurationSec,
                                          .Comments = Comments,
                                          .Type = Type,
                                          .Colour = Colour}
        End Function

        Public Function ToXml() As XElement
            Dim xAv As XElement = New XElement("AudioVideo")
            Dim attr As XAttribute
            attr = New XAttribute("FileName", FileName)
            xAv.Add(attr)
            attr = New XAttribute("Directory", Directory)
            xAv.Add(attr)
            attr = New XAttribute("VideoOrAudio", IsVideo)
            xAv.Add(attr)
            ' Both times use the shared DateFormat from modUtilities so that FromXml can convert
            ' them back.
            attr = New XAttribute("StartTime", StartTime.ToString(DateFormat))
            xAv.Add(attr)
            attr = New XAttribute("EndTime", EndTime.ToString(DateFormat))
            xAv.Add(attr)
            ' Type and Comments are written only when non-empty; FromXml leaves the fields
            ' unchanged when the attributes are absent.
            If Type <> "" Then
                attr = New XAttribute("Type", Type)
                xAv.Add(attr)
            End If
            If Comments <> "" Then
                ' Comments are encoded with CharCodesToHTML here and decoded with the matching
                ' HTMLToCharCodes in FromXml.
                attr = New XAttribute("Comments", CharCodesToHTML(Comments))
                xAv.Add(attr)
            End If
            attr = New XAttribute("R", Colour.R)
            xAv.Add(attr)
            attr = New XAttribute("G", Colour.G)
            xAv.Add(attr)
            attr = New XAttribute("B", Colour.B)
            xAv.Add(attr)

            Return xAv
        End Function

        ''' <summary>
        ''' Overwrites this instance's fields from xAv and returns False with a message in err when
        ''' the record is unusable; optional attributes fall back to defaults instead of failing.
        ''' </summary>
        Public Function FromXml(ByVal xAv As XElement, ByRef err As String) As Boolean
            err = ""
            Try
                If IsNothing(xAv) Then
                    Select Case True
                        Case Else
                            err = "No AV record"
                    End Select
                    Return False
                End If

                Dim name As String = ""
                Dim Directory As String = ""
                Try
                    name = xAv.Attribute("FileName").Value
                    Directory = xAv.Attribute("Directory").Value
                Catch ex As Exception
                    err = ex.Message
                    Return False
                End Try
                ' The name and directory checks run before any field is assigned, so a False
                ' return from them leaves the object unchanged.
                If name = "" Then
                    Select Case True
                        Case Else
                            err = "No File Name"
                    End Select
                    Return False
                End If
                If Directory = "" Then
                    Select Case True
                        Case Else
                            err = "No Directory"
                    End Select
                    Return False
                End If
                ' Mid returns the last character; for example "C:\Videos" becomes "C:\Videos\"
                ' before the file name is appended.
                If Mid(Directory, Directory.Length) <> "\" Then Directory += "\"

                FilePath = Directory + name

                Try
                    ' The attribute text is converted implicitly to Boolean; a missing attribute
                    ' throws and the record is treated as video.
                    IsVideo = xAv.Attribute("VideoOrAudio").Value
                Catch ex As Exception
                    IsVideo = True
                End Try

                HasSynch = False
                Try
                    StartTime = xAv.Attribute("StartTime").Value
                    HasSynch = True
                Catch ex As Exception
                    HasSynch = False
                End Try

                Try
                    Dim EndTime As Date = xAv.Attribute("EndTime").Value
                    ' DateDiff returns a whole number of seconds; if StartTime did not convert,
                    ' the difference is measured from the value StartTime already held.
                    DurationSec = DateDiff(DateInterval.Second, StartTime, EndTime)
                Catch ex As Exception
                    DurationSec = 0
                End Try

                If xAv.Attributes("Type").Count > 0 Then
                    Type = xAv.Attribute("Type").Value
                End If
                If xAv.Attributes("Comments").Count > 0 Then
                    Comments = HTMLToCharCodes(xAv.Attribute("Comments").Value)
                End If

                ' Colour is first reset to cyan for video or fuchsia for audio, then replaced by
                ' the stored R/G/B values when they exist.
                If IsVideo = True Then
                    Colour = Color.FromArgb(255, Color.Cyan.R, Color.Cyan.G, Color.Cyan.B)
                Else
                    Colour = Color.FromArgb(255, Color.Fuchsia.R, Color.Fuchsia.G, Color.Fuchsia.B)
                End If
                Try
                    If xAv.Attributes("R").Count > 0 Then
                        ' If G or B is missing or a value falls outside 0 to 255, the exception is
                        ' swallowed and the type-based default colour stays.
                        Colour = Color.FromArgb(255, xAv.Attribute("R").Value, xAv.Attribute("G").Value, xAv.Attribute("B").Value)
                    End If
                Catch ex As Exception

                End Try

                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function

    End Class
End Namespace
