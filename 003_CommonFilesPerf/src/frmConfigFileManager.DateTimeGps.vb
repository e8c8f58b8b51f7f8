' Fills the date/time and GPS group boxes of the config form from the given performance variables.
' Each section runs only when its own flag is set: bjo for date/time and bjp for GPS. In each
' section, combos whose names start with a fixed prefix are first registered in bkm under a
' variable name taken from the rest of the combo name, and each is wired to bml for selection
' changes and focus loss. Radio buttons, log-label combos and checkboxes are then set from the
' arguments, with fallbacks so one mode radio ends up checked and only the active mode's combos
' are enabled. bjf is held True while this runs and restored at the end.
#Region "Imports"

Imports CommonFilesUtil.modUtilities
Imports CommonFilesPerf.PerformanceObjects

#End Region ' Imports

Partial Public Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

 Private bjf As Boolean
 Private bjo As Boolean
 Private bjp As Boolean
 ''' <summary>
 ''' Maps a known performance variable name to the combo that edits it; blp adds each name at most
 ''' once.
 ''' </summary>
 Private bkm As Dictionary(Of String, ComboBox)

 ''' <summary>
 ''' The date/time arguments are used only when bjo is True and the GPS ones only when bjp is True;
 ''' a Nothing variable leaves its matching combos empty.
 ''' </summary>
 Private Sub blp(ByVal dateVar As clPerfVariable, ByVal timeVar As clPerfVariable, ByVal dateTimeVar As clPerfVariable, ByVal separateDateAndTime As Boolean, ByVal isExpedition As Boolean, ByVal isBravo As Boolean,
 ByVal gpsPosVar As clPerfVariable, ByVal gpsLatVar As clPerfVariable, ByVal gpsLonVar As clPerfVariable, ByVal useLatLon As Boolean)

  Dim index As Integer

  Dim varName As String

  Dim combo As ComboBox

  Dim previousFlag As Boolean

  ' Restoring the saved value, rather than resetting to False, keeps bjf True if a caller had
  ' already set it.
  previousFlag = bjf
  bjf = True

  If bjo Then

   For Each ctl As Control In gpDateTime.Controls

    If TypeOf ctl Is ComboBox Then
     combo = CType(ctl, ComboBox)

     ' Only combos whose first 17 name characters match the prefix are considered; characters from
     ' position 18 on form the variable name.
     If Mid(combo.Name, 1, 17) = A.j.gc(91793) Then

      varName = Mid(combo.Name, 18)
      ' Mid from Length-1 returns the last two characters (for a 9-character name, positions 8 and
      ' 9); when they match, they are replaced by another suffix before the lookup.
      If Mid(varName, varName.Length - 1) = A.j.gc(91828) Then
       varName = Mid(varName, 1, varName.Length - 2) + A.j.gc(36387)
      End If

      ' Names not in KNOWN_PERF_VARS, or already registered, are skipped, so a repeated call adds
      ' nothing for the same combo.
      If PerfConstants.KNOWN_PERF_VARS.Contains(varName) And Not bkm.ContainsKey(varName) Then

       bkm.Add(varName, combo)

       ' Removing before adding leaves exactly one bml subscription even if the combo was already
       ' wired.
       RemoveHandler combo.SelectedIndexChanged, AddressOf bml
       AddHandler combo.SelectedIndexChanged, AddressOf bml

       RemoveHandler combo.Leave, AddressOf bml
       AddHandler combo.Leave, AddressOf bml
      End If
     End If
    End If
   Next

   rdbDateAndTime.Checked = separateDateAndTime
   rdbDateTime.Checked = Not (separateDateAndTime)

   cboNameInLogFile_DATE.Enabled = False
   cboNameInLogFile_TIME.Enabled = False
   cboNameInLogFile_DATETIME.Enabled = False

   If separateDateAndTime Then

    cboNameInLogFile_DATE.Enabled = True
    cboNameInLogFile_TIME.Enabled = True

    If Not IsNothing(timeVar) And Not IsNothing(dateVar) Then

     cboNameInLogFile_DATE.Text = dateVar.LabelInLog
     cboNameInLogFile_TIME.Text = timeVar.LabelInLog
    Else

     cboNameInLogFile_DATE.Text = ""
     cboNameInLogFile_TIME.Text = ""
    End If
   Else

    cboNameInLogFile_DATETIME.Enabled = True

    If Not IsNothing(dateTimeVar) Then

     cboNameInLogFile_DATETIME.Text = dateTimeVar.LabelInLog
    Else

     cboNameInLogFile_DATETIME.Text = ""
    End If
   End If

   chkDateTimeExpedition.Checked = isExpedition
   ' Bravo is only checked when Expedition is not, so the two never start checked together.
   chkDateTimeBravo.Checked = isBravo And Not (isExpedition)

   ' If neither mode radio ended up checked, fall back to the combined date-time mode.
   If Not (rdbDateAndTime.Checked) And Not (rdbDateTime.Checked) Then

    rdbDateTime.Checked = True
   End If

   cboNameInLogFile_DATE.Enabled = rdbDateAndTime.Checked
   cboNameInLogFile_TIME.Enabled = rdbDateAndTime.Checked
   cboNameInLogFile_DATETIME.Enabled = Not (rdbDateAndTime.Checked)

   ' Expedition applies only in combined mode and Bravo only in separate mode; the one that does
   ' not apply is disabled and cleared.
   chkDateTimeExpedition.Enabled = Not (rdbDateAndTime.Checked)
   If rdbDateAndTime.Checked Then chkDateTimeExpedition.Checked = False
   chkDateTimeBravo.Enabled = Not (rdbDateTime.Checked)
   If rdbDateTime.Checked Then chkDateTimeBravo.Checked = False
  End If
  If bjp Then
   For Each ctl As Control In gpGPS.Controls

    If TypeOf ctl Is ComboBox Then
     combo = CType(ctl, ComboBox)

     If Mid(combo.Name, 1, 17) = A.j.gc(91793) Then

      varName = Mid(combo.Name, 18)
      If Mid(varName, varName.Length - 1) = A.j.gc(91828) Then
       varName = Mid(varName, 1, varName.Length - 2) + A.j.gc(36387)
      End If

      If PerfConstants.KNOWN_PERF_VARS.Contains(varName) And Not bkm.ContainsKey(varName) Then

       bkm.Add(varName, combo)

       RemoveHandler combo.SelectedIndexChanged, AddressOf bml
       AddHandler combo.SelectedIndexChanged, AddressOf bml

       RemoveHandler combo.Leave, AddressOf bml
       AddHandler combo.Leave, AddressOf bml
      End If
     End If
    End If
   Next

   ' The format list is rebuilt from GPS_FORMAT on every call and defaults to the first entry.
   cboOptions_GPS.Items.Clear()
   For index = 0 To UBound(PerfConstants.GPS_FORMAT)

    cboOptions_GPS.Items.Add(PerfConstants.GPS_FORMAT(index))
   Next
   cboOptions_GPS.SelectedIndex = 0

   Call AutosizeComboBoxDropDown(cboOptions_GPS)

   rdbLatLon.Checked = useLatLon
   rdbGPS.Checked = Not (useLatLon)

   If useLatLon Then

    If Not IsNothing(gpsLatVar) And Not IsNothing(gpsLonVar) Then

     cboNameInLogFile_GPSLON.Text = gpsLonVar.LabelInLog
     cboNameInLogFile_GPSLAT.Text = gpsLatVar.LabelInLog

     ' If assigning the stored format text throws, the selection falls back to the first format.
     Try
      cboOptions_GPS.Text = gpsLatVar.GPSFormat
     Catch ex As Exception

      cboOptions_GPS.SelectedIndex = 0
     End Try
    Else
     cboNameInLogFile_GPSLON.Text = ""
     cboNameInLogFile_GPSLAT.Text = ""
     cboOptions_GPS.SelectedIndex = 0
    End If
   Else

    If Not IsNothing(gpsPosVar) Then

     cboNameInLogFile_GPSPOS.Text = gpsPosVar.LabelInLog

     Try
      cboOptions_GPS.Text = gpsPosVar.GPSFormat
     Catch ex As Exception

      cboOptions_GPS.SelectedIndex = 0
     End Try
    Else
     cboNameInLogFile_GPSPOS.Text = ""
     cboOptions_GPS.SelectedIndex = 0
    End If
   End If

   ' As with date/time, GPS position mode is chosen when neither radio is checked.
   If Not (rdbGPS.Checked) And Not (rdbLatLon.Checked) Then

    rdbGPS.Checked = True
   End If

   cboNameInLogFile_GPSLAT.Enabled = rdbLatLon.Checked
   cboNameInLogFile_GPSLON.Enabled = rdbLatLon.Checked
   cboNameInLogFile_GPSPOS.Enabled = Not (rdbLatLon.Checked)
  End If

  bjf = previousFlag

 End Sub


End Class
