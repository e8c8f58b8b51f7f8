' Writes a boat day's performance data to an XML file using LINQ to XML. SaveEventsFileXML loads
' the existing file or starts a new PerformanceData root. It strips the sections it owns, appends
' boat day fields, daily comments, sails, events, mark roundings, chart focus and other-boat
' defaults, and saves. It then passes the file path to separate routines that each add their own
' section to that saved file. The two Update functions rewrite a single section in place. Boat day
' values, audio/video synch data and other-boat defaults come from this clData instance's members,
' not from parameters.
Imports CommonFilesUtil
Imports MySql.Data.MySqlClient
Imports System.Xml
Imports System.IO
Imports System.Xml.Schema
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil.modUtilities_Internal
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.Statistics
Imports System.Xml.Serialization
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports TenTec.Windows.iGridLib
Imports System.IO.Path
Imports System.Data.OleDb
Imports CommonFilesPerf.PerformanceObjects

Imports OfficeOpenXml

Namespace PerformanceObjects

Partial Public Class clData

	'***********************************************************
	'   Save XML File Functions
	'***********************************************************
	Public Function SaveEventsFileXML(XMLFilePath As String,
									ByVal inputEvents As clEvents,
									ByVal inputPhases() As clPhase,
									ByVal TackJibes_ As clTackJibes,
									ByVal MarkRoundings_ As clMarkRoundings,
									ByVal SailChanges_ As clSailChanges,
									ByVal inputSailList As clSailList,
									ByVal DlyComments As clDailyComments,
									ByVal dcChartFoucs_ As Dictionary(Of String, clChartFocus)) As Boolean

		' Starts as True and is cleared when the file is missing or cannot be loaded, so that a
		' fresh document is built instead.
		Dim bXMLFiledOK As Boolean = True
		Dim XDoc As System.Xml.Linq.XDocument
		Dim rootElement As System.Xml.Linq.XElement
		Dim Elem, RootElem As System.Xml.Linq.XElement
		Dim att As System.Xml.Linq.XAttribute

		' Elements not named in the removal list below are left untouched in the reloaded
		' document, so any other content of an existing file is preserved across saves.
		If File.Exists(XMLFilePath) Then

			Try

				XDoc = XDocument.Load(XMLFilePath)
				rootElement = XDoc.Root

				'Remove all elements
				Dim ListOfEventsElementsToRemove = New String() {
					"BoatName", "ConfigNum", "Date", "BoatDayDate", "BoatDayDescription",
					"Description", "Location", "BoatDayType", "BoatDayTypeStr", "Comments",
					"CrewWeight", "ExtraWeight", "PolarScale", "SyncPhases", "Events",
					g_DailyCommentsSchema.DailyCommentsElementName, "ActivityPhases", "ListOfSailsUsed", "VideoAudioSynch",
					"TackJibes", "DeletedTackJibes", "MarkRoundings", "DeletedMarkRoundings",
					"SailChanges", "ChartFocus", "OtherBoatsDefault"
				}

				' Sections written later by the helper routines (ActivityPhases, TackJibes,
				' DeletedTackJibes, VideoAudioSynch, SailChanges) are removed here too. When a
				' helper is skipped because its input is Nothing, its old section does not survive
				' the save.
				For Each ELementName As String In ListOfEventsElementsToRemove
					Try
						If rootElement.Elements(ELementName).Any Then
							' Removes every element with this name, not just the first, so
							' duplicates left by earlier saves are cleared as well.
							rootElement.Elements(ELementName).Remove()
						End If
					Catch ex As Exception

					End Try
				Next

			Catch ex As Exception
				' A load or parse failure is not reported. The existing file is overwritten with a
				' new document built from the current data.
				bXMLFiledOK = False
			End Try
		Else
			bXMLFiledOK = False
		End If

		If Not bXMLFiledOK Then
			XDoc = New XDocument()
			' The new root is named PerformanceData, and all sections below are added as its
			' direct children.
			XDoc.AddFirst(New XElement("PerformanceData"))
			rootElement = XDoc.Root
		End If

		Try
			'*****************************************************
			'
			'   Boat Day Data
			'
			'********************************************************

			Elem = New XElement("BoatName")
			' BoatDay is the instance member, not a parameter, so it must be populated before this
			' call. Each boat day field is stored as a Data attribute on its own element.
			att = New XAttribute("Data", BoatDay.BoatName)
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("ConfigNum")
			att = New XAttribute("Data", BoatDay.ConfigNum)
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("Date")
			' Dates are written as two-digit day, abbreviated month name and two-digit year, so
			' the year is ambiguous beyond a century and the month text depends on the current
			' culture.
			att = New XAttribute("Data", Format(BoatDay.dtDate, "dd-MMM-yy"))
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("BoatDayDescription")
			' The description goes through CharCodesToHTML before being stored, the same as the
			' photo path and the mark rounding error message below.
			att = New XAttribute("Data", CharCodesToHTML(BoatDay.BoatDayDescription))
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("Location")
			att = New XAttribute("Data", BoatDay.Location)
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("CrewWeight")
			att = New XAttribute("Data", BoatDay.CrewWeight)
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("ExtraWeight")
			att = New XAttribute("Data", BoatDay.ExtraWeight)
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("BoatDayType")
			' The day type enum is stored as its integer value, and BoatDayTypeStr carries the
			' text form next to it.
			att = New XAttribute("Data", CInt(BoatDay.DayType))
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("BoatDayTypeStr")
			att = New XAttribute("Data", BoatDay.DayTypeStr)
			Elem.Add(att)
			rootElement.Add(Elem)

			'*****************************************************
			'
			'   Daily Comments
			'
			'********************************************************

			'Process does not save changes unless new information
			If Not IsNothing(DlyComments) Then
				Try
					' A failure here is reported as Error 008, but the save continues without the
					' daily comments section, unlike the later helpers, whose failures abort the
					' save.
					Elem = DlyComments.GetXMLElement
					rootElement.Add(Elem)
				Catch ex As Exception
					RaiseMessage("Error 008 - " & ex.Message, clErrorHandling.MessageTypeEnum.Error)
				End Try
			End If
            '********************************************************

            '*****************************************************
            '
            '   List of Sails Used in this BoatDay
            '
            '********************************************************

            If Not IsNothing(inputSailList) Then

                Try
                    ' A failure here is reported as Error 009, and the save goes on without the
                    ' ListOfSailsUsed section.
                    Elem = inputSailList.GetXMLElement("ListOfSailsUsed")
                    rootElement.Add(Elem)
                Catch ex As Exception
                    RaiseMessage("Error 009 - " & ex.Message, clErrorHandling.MessageTypeEnum.Error)
                End Try
            End If
            '********************************************************

            '*****************************************************
            '
            '   Events
            '
            '********************************************************
            If Not IsNothing(inputEvents) AndAlso Not IsNothing(inputEvents.Ev) Then

				' The Events container is added to the root before it is filled, so the Ev
				' children appended in the loop become part of the document.
				Elem = New XElement("Events")
				rootElement.Add(Elem)

				' UBound gives the last index, so a zero-length array yields -1 and the loop
				' writes an empty Events element.
				Dim imax = UBound(inputEvents.Ev)

				For i = 0 To imax
					Dim ev = inputEvents.Ev(i)

					RootElem = New XElement("Ev")

					att = New XAttribute("Date", ev.DateTime.ToString("dd-MMM-yy"))
					RootElem.Add(att)

					' The time keeps tenths of a second only. For example, 14:03:07.25 is written
					' as 14:03:07.2, so events closer than a tenth of a second get the same Time
					' text.
					att = New XAttribute("Time", ev.DateTime.ToString("HH:mm:ss.f"))
					RootElem.Add(att)

					att = New XAttribute("Type", ev.EventType.ToString)
					RootElem.Add(att)

					Dim attrib = ev.Attribute

					'*********************************************************************
					'*
					'*     Should violate db rule that this is a calculated item
					'*     Added because early generated data has a blank SailCode
					'***********************************************************************
					If ev.EventType = EventTypeEnum.SailsUp Then

						' Strips the SailCode= prefix wherever it appears in the attribute string.
						' For example, SailCode=J2 is stored as J2.
						attrib = attrib.Replace("SailCode=","")

					End If

					att = New XAttribute("Value", attrib)
					RootElem.Add(att)

					att = New XAttribute("Description", ev.Comments)
					RootElem.Add(att)

					' PhotoPath is written only for photo events whose path passes
					' HasValidPhotoPath. Every other event has no PhotoPath attribute.
					If ev.EventType = EventTypeEnum.PhotoEvent Then
						If ev.HasValidPhotoPath Then
							att = New XAttribute("PhotoPath", CharCodesToHTML(ev.PhotoPath))
							RootElem.Add(att)
						End If
					End If

					att = New XAttribute("LabelAlign", ev.LabelAlign.ToString)
					RootElem.Add(att)

					Elem.Add(RootElem)
				Next


			End If

			'********************************************************
			'
			'   Mark Roundings Collected in Confirm Process
			'
			'********************************************************
			If Not IsNothing(MarkRoundings_) Then
				' No MarkRoundings element is written when the array is Nothing or empty, so the
				' section disappears from the file instead of being saved as an empty element.
				If Not IsNothing(MarkRoundings_.MR) AndAlso MarkRoundings_.MR.Length > 0 Then

					Elem = New XElement("MarkRoundings")
					rootElement.Add(Elem)

					Dim imax = UBound(MarkRoundings_.MR)

					For i = 0 To imax
						Dim mr As clMarkRounding = MarkRoundings_.MR(i)

						RootElem = New XElement("MR")
						Elem.Add(RootElem)

						' DateTimeStr is stored as the roundings' own string form, while deleted
						' roundings below are formatted here explicitly.
						att = New XAttribute("MarkDateTime", mr.DateTimeStr)
						RootElem.Add(att)

						' Booleans are lowercased so the file holds "true" and "false" rather than
						' the default "True" and "False".
						att = New XAttribute("IsTopMark", mr.IsTopMark.ToString.ToLower)
						RootElem.Add(att)

						att = New XAttribute("TimeBefore", mr.TimeBeforeSeconds)
						RootElem.Add(att)

						att = New XAttribute("TimeAfter", mr.TimeAfterSeconds)
						RootElem.Add(att)

						att = New XAttribute("AvgTime", mr.AvgTime.ToString)
						RootElem.Add(att)

						att = New XAttribute("IsValid", mr.IsValid.ToString.ToLower)
						RootElem.Add(att)

						' AddedByUser appears only when it is true, so roundings not added by the
						' user carry no such attribute.
						If mr.AddedByUser Then
							att = New XAttribute("AddedByUser", mr.AddedByUser.ToString.ToLower)
							RootElem.Add(att)
						End If

						' The error code enum is stored as its integer value.
						att = New XAttribute("ErrCode", CInt(mr.ErrCode))
						RootElem.Add(att)

						att = New XAttribute("ErrMsg", CharCodesToHTML(mr.ErrMsg))
						RootElem.Add(att)

					Next

				End If
			End If
			'********************************************************
			'
			'   Deleted Mark Roundings Collected in Confirm Process
			'
			'********************************************************
			If Not IsNothing(MarkRoundings_) Then
				If Not IsNothing(MarkRoundings_.deletedMR) AndAlso MarkRoundings_.deletedMR.Length > 0 Then

					Elem = New XElement("DeletedMarkRoundings")
					rootElement.Add(Elem)

					Dim imax = UBound(MarkRoundings_.deletedMR)

					For i = 0 To imax

						RootElem = New XElement("MR")
						Elem.Add(RootElem)

						' Deleted roundings keep only their timestamp, to the whole second, in the
						' same date format plus 24-hour time.
						att = New XAttribute("MarkDateTime", MarkRoundings_.deletedMR(i).ToString("dd-MMM-yy HH:mm:ss"))
						RootElem.Add(att)

					Next

				End If
			End If

			'********************************************************
			'
			'   Chart Focus List
			'
			'********************************************************
			If dcChartFoucs_.Count > 0 Then

				' The ChartFocus element is created whenever the dictionary has entries, even if
				' every entry is skipped for having an empty name.
				Elem = New XElement("ChartFocus")
				rootElement.Add(Elem)

				For Each cf In dcChartFoucs_.Values
					If cf.Name <> "" Then
						' Each named entry supplies its own XML through ToXML and is added under
						' ChartFocus.
						Elem.Add(cf.ToXML)
					End If
				Next

			End If

			'********************************************************
			'
			'   Default Setting for Other Boat Tracks
			'
			'********************************************************
			If Not IsNothing(OtherBoatTrackDefaultSettings) Then
				' The other-boat defaults are read from the instance member and serialized under
				' the OtherBoatsDefault element name.
				Elem = OtherBoatTrackDefaultSettings.ToXML("OtherBoatsDefault")
				rootElement.Add(Elem)
			End If

			' The document must be written out at this point, because the routines below receive
			' only the file path and add their sections to the file on disk. If one of them then
			' fails, the sections saved here are already in the file.
			XDoc.Save(XMLFilePath)

			'********************************************************
			'
			'   The following covers functions which each add 
			'   separate XElement data to an existing file.
			'
			'********************************************************

			'**********************************************************
			'
			'   Saves a clPhase array to a XElement data in the file
			'
			'************************************************************
			If Not IsNothing(inputPhases) Then
				Dim errMsg As String = ""
				' Helper failures are turned into exceptions so that they reach the outer Catch,
				' which reports Error 010 and makes this function return False.
				If Not SavePhasesToXMLFile(XMLFilePath, inputPhases, errMsg) Then
					Throw New Exception("Error 03 - Saving the Activity Phases to the XML file - " & errMsg)
				End If
			End If

			'**********************************************************
			'
			'   Saves the tack/jibe information to a XElement data in the file
			'
			'************************************************************

			'Process does not save changes unless new information
			If Not IsNothing(TackJibes_) Then
				Dim errMsg As String = ""
				' Both the current and the deleted tack/jibe arrays are passed, so one call writes
				' both sections.
				If Not SaveTackJibesToXMLFile(XMLFilePath, TackJibes_.TJ, TackJibes_.deletedTJ, errMsg) Then
					Throw New Exception("Error 030 - Saving the Tack/Jibe Information to the XML file - " & errMsg)
				End If
			End If

			'**********************************************************
			'
			'   Saves the Audio/Video Synch information to a XElement data in the file
			'
			'************************************************************

			If Not IsNothing(dcAudioVideo) Then
				' Audio/video synch data is saved only when the instance dictionary holds at least
				' one entry.
				If dcAudioVideo.Count > 0 Then
					Dim errMsg As String = ""
					If Not SaveVideoSynchToXMLFile(XMLFilePath, dcAudioVideo, errMsg) Then
						Throw New Exception("Error 312 - Saving the Audio/Video Synch Information to the XML file - " & errMsg)
					End If
				End If
			End If

			'**********************************************************
			'
			'   Saves the Sail Changes information to a XElement data in the file
			'
			'************************************************************

			If Not IsNothing(SailChanges_) Then
				Dim errMsg As String = ""
				' The sail changes object saves itself, and it is passed in again as the data to
				' write.
				If Not SailChanges_.SaveSailChangesToXMLFile(XMLFilePath, SailChanges_, errMsg) Then
					Throw New Exception("Error 1301 - Saving the Sail Changes Information to the XML file - " & errMsg)
				End If
			End If

			Return True

		Catch ex As Exception
			RaiseMessage("Error 010 - " & ex.Message, clErrorHandling.MessageTypeEnum.Error)
			Return False
		End Try

	End Function
	''' <summary>
	''' Replaces only the boat day fields of an existing file from the BtD passed in. It returns
	''' False with err set when the file is missing or will not load.
	''' </summary>
	Public Function UpdateEventsFileXML_BoatDay(XMLFilePath As String,
											 ByVal BtD As clBoatDay,
											 ByRef err As String) As Boolean

		'**********************************************************
		'
		'   Replaces the BoatDay information 
		'
		'************************************************************

		err = ""

		If Not File.Exists(XMLFilePath) Then
			err = "Error file not found: " & XMLFilePath
			Return False
		End If

		Dim Xdoc As System.Xml.Linq.XDocument
		Dim rootElement As System.Xml.Linq.XElement
		Dim Elem As System.Xml.Linq.XElement
		Dim att As System.Xml.Linq.XAttribute


		Try
			Xdoc = XDocument.Load(XMLFilePath)
			rootElement = Xdoc.Root
		Catch ex As Exception
			err = ex.Message
			Return False
		End Try

		Try

			'Remove all specific elements
			Try
				' First throws when no such element exists. The empty Catch turns that into a
				' skip, and only the first matching element is removed.
				Elem = rootElement.Elements("BoatName").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			Try
				Elem = rootElement.Elements("ConfigNum").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			Try
				Elem = rootElement.Elements("Date").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			Try
				Elem = rootElement.Elements("BoatDayDate").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			Try
				Elem = rootElement.Elements("BoatDayDescription").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			Try
				' Description, Comments, PolarScale and SyncPhases are removed here but not
				' written back below, so after this call the file holds none of them.
				Elem = rootElement.Elements("Description").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			Try
				Elem = rootElement.Elements("Location").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			Try
				Elem = rootElement.Elements("BoatDayType").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			Try
				Elem = rootElement.Elements("BoatDayTypeStr").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			Try
				Elem = rootElement.Elements("Comments").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			Try
				Elem = rootElement.Elements("CrewWeight").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			Try
				Elem = rootElement.Elements("ExtraWeight").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			Try
				Elem = rootElement.Elements("PolarScale").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			Try
				Elem = rootElement.Elements("SyncPhases").First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			'*****************************************************
			'
			'   Boat Day Data
			'
			'********************************************************

			Elem = New XElement("BoatName")
			' The fields are written in the same form as in SaveEventsFileXML, but from the BtD
			' parameter rather than the instance BoatDay.
			att = New XAttribute("Data", BtD.BoatName)
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("ConfigNum")
			att = New XAttribute("Data", BtD.ConfigNum)
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("Date")
			att = New XAttribute("Data", Format(BtD.dtDate, "dd-MMM-yy"))
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("BoatDayDescription")
			att = New XAttribute("Data", CharCodesToHTML(BtD.BoatDayDescription))
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("Location")
			att = New XAttribute("Data", BtD.Location)
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("CrewWeight")
			att = New XAttribute("Data", BtD.CrewWeight)
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("ExtraWeight")
			att = New XAttribute("Data", BtD.ExtraWeight)
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("BoatDayType")
			att = New XAttribute("Data", CInt(BtD.DayType))
			Elem.Add(att)
			rootElement.Add(Elem)

			Elem = New XElement("BoatDayTypeStr")
			att = New XAttribute("Data", BtD.DayTypeStr)
			Elem.Add(att)
			rootElement.Add(Elem)

			' Saves in place. Removed elements and the re-added ones, now placed at the end of the
			' root, are committed together.
			Xdoc.Save(XMLFilePath)

			Return True

		Catch ex As Exception
			' Errors after loading are reported through RaiseMessage as Error 303, and err stays
			' empty in this case.
			RaiseMessage("Error 303 - " & ex.Message, clErrorHandling.MessageTypeEnum.Error)
			Return False
		End Try

	End Function

	''' <summary>
	''' Replaces the daily comments section of an existing file. Passing Nothing removes the section
	''' and writes nothing in its place.
	''' </summary>
	Public Function UpdateEventsFileXML_DailyComments(XMLFilePath As String,
											 ByVal DlyComments As clDailyComments,
											 ByRef err As String) As Boolean

		'**********************************************************
		'
		'   Replaces the Daily Comments information 
		'
		'************************************************************

		err = ""

		If Not File.Exists(XMLFilePath) Then
			err = "Error file not found: " & XMLFilePath
			Return False
		End If

		Dim Xdoc As System.Xml.Linq.XDocument
		Dim rootElement As System.Xml.Linq.XElement
		Dim Elem As System.Xml.Linq.XElement


		Try
			Xdoc = XDocument.Load(XMLFilePath)
			rootElement = Xdoc.Root
		Catch ex As Exception
			err = ex.Message
			Return False
		End Try

		Try

			'Remove all specific elements
			Try
				' The element name comes from g_DailyCommentsSchema, the same name
				' SaveEventsFileXML removes, so both functions act on the same section.
				Elem = rootElement.Elements(g_DailyCommentsSchema.DailyCommentsElementName).First
				If Not IsNothing(Elem) Then
					Elem.Remove()
				End If
			Catch ex As Exception

			End Try

			If Not IsNothing(DlyComments) Then
				Elem = DlyComments.GetXMLElement
				rootElement.Add(Elem)
			End If

			Xdoc.Save(XMLFilePath)

			Return True

		Catch ex As Exception
			' Unlike the boat day update, failures here are returned through err and not raised as
			' a message.
			err = ex.Message
			Return False
		End Try

	End Function
End Class
End Namespace
