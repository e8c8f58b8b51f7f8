' Gathers the state of Windows Forms controls into a compact XML element, sizes fonts, combo
' drop-downs and list columns to fit their text, encodes and decodes text for that XML, and starts
' desktop programs. GetAllControls walks a container and returns a Hashtable of controls keyed by
' Name. GetFormControlsXMLElement turns that table into one "c" element per recognised control
' under an "fc" root. Text written into the XML passes through CharCodesToHTML, and
' HTMLToCharCodes reverses it when the text is read back. The launchers share one pattern: build a
' ProcessStartInfo, start it through the shell, and catch any exception, returning False where the
' method has a result.
Imports System.Data.SqlClient
Imports TenTec.Windows.iGridLib
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms
Imports System.IO
Imports System.Drawing
Imports System.Math
Imports System.Xml
Imports System.Xml.Linq
Imports Newtonsoft.Json

Partial Public Module modUtilities
    ''' <summary>
    ''' ANSI user-name call used by the parameterless GetUserName below. lpBuffer is a preallocated
    ''' string that the call fills in place, and nSize passes its capacity in characters.
    ''' </summary>
    Public Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (
    ByVal lpBuffer As String,
    ByRef nSize As Integer) As Integer

    ''' <summary>
    ''' Each entry in hshControls must be a Control. Because a Hashtable does not keep insertion
    ''' order, the order of the "c" children is not fixed. Callers should check err as well as the
    ''' result: problems with single controls are appended to err and that control is skipped, while
    ''' the function still returns the element.
    ''' </summary>
    Public Function GetFormControlsXMLElement(hshControls As Hashtable, ByRef err As String) As System.Xml.Linq.XElement
        'creates XElement from control Name, Type and Text, and returns this info for each control on the form
        'Added 9/15/21
        Try
            ' err is cleared here, so it reports only the problems from this call.
            err = ""
            Dim rtnXEl As New XElement("fc")
            For Each ctrl In hshControls.Values
                Try

                    Dim xCtrl As Control = CType(ctrl, Control)
                    Dim xEl As XElement
                    Dim xAtt As XAttribute
                    If TypeOf xCtrl Is Form Then
                        Rem 06/22/2022
                        Dim frm As Form = CType(xCtrl, Form)
                        ' The current state is saved so a minimized or maximized form can be
                        ' switched to Normal while its bounds are read. Top, Left, Height and
                        ' Width then record the normal window rectangle, and the saved state is
                        ' put back afterwards.
                        Dim ws As FormWindowState = frm.WindowState
                        If (frm.WindowState = System.Windows.Forms.FormWindowState.Minimized) Or (frm.WindowState = System.Windows.Forms.FormWindowState.Maximized) Then
                            frm.WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If

                        xEl = New XElement("c")
                        'Name, Type, Txt
                        xAtt = New XAttribute("n", frm.Name)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("t", "frm")
                        xEl.Add(xAtt)

                        ' Captions and other free text are encoded with CharCodesToHTML so
                        ' HTMLToCharCodes can restore them exactly when the XML is read back.
                        xAtt = New XAttribute("txt", CharCodesToHTML(frm.Text))
                        xEl.Add(xAtt)

                        'Top, left, height width
                        xAtt = New XAttribute("tp", frm.Top)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("lt", frm.Left)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("h", frm.Height)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("w", frm.Width)
                        xEl.Add(xAtt)
                        rtnXEl.Add(xEl)

                        Rem 06/22/2022
                        If frm.WindowState <> ws Then
                            frm.WindowState = ws
                        End If
                    ElseIf TypeOf xCtrl Is CheckBox Then
                        Dim chk As CheckBox = CType(xCtrl, CheckBox)
                        xEl = New XElement("c")
                        'Name, Type, Txt
                        xAtt = New XAttribute("n", chk.Name)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("t", "chk")
                        xEl.Add(xAtt)

                        'Checked, Enabled
                        xAtt = New XAttribute("v", chk.Checked.ToString)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("en", chk.Enabled.ToString)
                        xEl.Add(xAtt)
                        rtnXEl.Add(xEl)
                    ElseIf TypeOf xCtrl Is RadioButton Then
                        Dim rdo As RadioButton = CType(xCtrl, RadioButton)
                        xEl = New XElement("c")
                        'Name, Type, Txt
                        xAtt = New XAttribute("n", rdo.Name)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("t", "rdo")
                        xEl.Add(xAtt)

                        'Checked, Enabled
                        xAtt = New XAttribute("v", rdo.Checked.ToString)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("en", rdo.Enabled.ToString)
                        xEl.Add(xAtt)
                        rtnXEl.Add(xEl)
                    ElseIf TypeOf xCtrl Is DateTimePicker Then
                        Dim dtp As DateTimePicker = CType(xCtrl, DateTimePicker)
                        xEl = New XElement("c")
                        'Name, Type, Txt
                        xAtt = New XAttribute("n", dtp.Name)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("t", "date")
                        xEl.Add(xAtt)

                        'Value, Enabled
                        xAtt = New XAttribute("v", dtp.Value)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("en", dtp.Enabled.ToString)
                        xEl.Add(xAtt)
                        rtnXEl.Add(xEl)
                    ElseIf TypeOf xCtrl Is Button Then
                        'Name, Type, Txt
                        xEl = New XElement("c")
                        xAtt = New XAttribute("n", xCtrl.Name)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("t", "btn")
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("en", xCtrl.Enabled.ToString)
                        xEl.Add(xAtt)

                        ' Buttons store their caption under "v" like the other text controls, so
                        ' one reader can treat "v" the same way for every type.
                        xAtt = New XAttribute("v", CharCodesToHTML(xCtrl.Text))
                        xEl.Add(xAtt)

                        rtnXEl.Add(xEl)
                    ElseIf TypeOf xCtrl Is System.Windows.Forms.TextBox Then
                        'Name, Type, Txt
                        xEl = New XElement("c")
                        xAtt = New XAttribute("n", xCtrl.Name)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("t", "txt")
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("v", CharCodesToHTML(xCtrl.Text))
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("en", xCtrl.Enabled.ToString)
                        xEl.Add(xAtt)

                        rtnXEl.Add(xEl)
                    ElseIf TypeOf xCtrl Is NumericUpDown Then
                        'Name, Type, Txt
                        xEl = New XElement("c")
                        Dim numUpDwn As NumericUpDown = CType(xCtrl, NumericUpDown)
                        xAtt = New XAttribute("n", numUpDwn.Name)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("t", "num")
                        xEl.Add(xAtt)

                        ' The Decimal value is stored unencoded because it contains no characters
                        ' that need escaping.
                        xAtt = New XAttribute("v", numUpDwn.Value)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("en", xCtrl.Enabled.ToString)
                        xEl.Add(xAtt)

                        rtnXEl.Add(xEl)
                    ElseIf TypeOf xCtrl Is SplitContainer Then
                        'Name, Type, Txt
                        xEl = New XElement("c")
                        Dim splitCont As SplitContainer = CType(xCtrl, SplitContainer)
                        xAtt = New XAttribute("n", splitCont.Name)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("t", "splt")
                        xEl.Add(xAtt)

                        ' The maximum distance is the width for a vertical splitter and the height
                        ' for a horizontal one. The split is stored as a percentage, so it can be
                        ' reapplied to a container of a different size.
                        Dim dblSplitMaxDist As Double = IIf(splitCont.Orientation = Orientation.Vertical, splitCont.Width, splitCont.Height)
                        ' Example: a vertical container 400 wide with SplitterDistance 100 gives
                        ' 100*100/400 = 25, which is stored as "25". Format "0" rounds to a whole
                        ' number.
                        xAtt = New XAttribute("dv", Format(100 * splitCont.SplitterDistance / dblSplitMaxDist, "0"))
                        xEl.Add(xAtt)

                        ' The collapsed flags are kept separately because a collapsed panel still
                        ' has a SplitterDistance that does not reflect what is shown.
                        xAtt = New XAttribute("ca1", splitCont.Panel1Collapsed)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("ca2", splitCont.Panel2Collapsed)
                        xEl.Add(xAtt)

                        rtnXEl.Add(xEl)

                    ElseIf TypeOf xCtrl Is RichTextBox Then
                        'Name, Type, Txt
                        xEl = New XElement("c")
                        xAtt = New XAttribute("n", xCtrl.Name)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("t", "rtxt")
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("v", CharCodesToHTML(xCtrl.Text))
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("en", xCtrl.Enabled.ToString)
                        xEl.Add(xAtt)

                        rtnXEl.Add(xEl)

                    ElseIf TypeOf xCtrl Is Label Then
                        'Name, Type, Txt
                        xEl = New XElement("c")
                        xAtt = New XAttribute("n", xCtrl.Name)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("t", "lbl")
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("v", CharCodesToHTML(xCtrl.Text))
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("en", xCtrl.Enabled.ToString)
                        xEl.Add(xAtt)

                        rtnXEl.Add(xEl)
                    ElseIf TypeOf xCtrl Is System.Windows.Forms.ComboBox Then
                        'Name, Type, Txt
                        xEl = New XElement("c")
                        xAtt = New XAttribute("n", xCtrl.Name)
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("t", "cbo")
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("v", CharCodesToHTML(xCtrl.Text))
                        xEl.Add(xAtt)

                        xAtt = New XAttribute("en", xCtrl.Enabled.ToString)
                        xEl.Add(xAtt)

                        rtnXEl.Add(xEl)
                    ElseIf TypeOf xCtrl Is ListBox Then
                        ' This inner Try keeps a failure while reading the selected items from
                        ' hiding the entries already built for other controls.
                        Try
                            Dim lsb As ListBox = CType(xCtrl, ListBox)
                            'Name, Type, SelectedItems... Only store selected items for ListBox
                            If lsb.SelectedItems.Count > 0 Then
                                'Only add ListBox control if it has selections
                                xEl = New XElement("c")
                                xAtt = New XAttribute("n", lsb.Name)
                                xEl.Add(xAtt)

                                xAtt = New XAttribute("t", "lsb")
                                xEl.Add(xAtt)

                                ' Each selected item becomes its own "ls" child, so several
                                ' selections survive. The item object is converted to text
                                ' implicitly before it is encoded.
                                For Each item In lsb.SelectedItems
                                    Dim xesSelItem As XElement = New XElement("ls")
                                    xAtt = New XAttribute("v", CharCodesToHTML(item))
                                    xesSelItem.Add(xAtt)
                                    xEl.Add(xesSelItem)
                                Next
                                rtnXEl.Add(xEl)
                            End If
                        Catch ex As Exception
                            err = err & ex.Message & vbCrLf
                        End Try
                    End If
                Catch ex As Exception
                    err = err & ex.Message & vbCrLf
                End Try
            Next
            ' Forms, NumericUpDown, SplitContainer, RichTextBox and ListBox controls are handled
            ' above, but GetAllControls never collects them. They appear here only if the caller
            ' adds them to the table in some other way.
            Return (rtnXEl)
        Catch ex As Exception
            err = err & ex.Message & vbCrLf
            ' Reached only if something outside the per-control handlers fails. The caller then
            ' gets Nothing, with the message in err.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Only GroupBox and TabControl children are searched recursively. Controls inside any other
    ''' container, such as a Panel, are not collected.
    ''' </summary>
    Public Function GetAllControls(InputCtrl As Control) As Hashtable
        Dim hshControls As New Hashtable
        ' A null control or one with no children gives an empty table, never Nothing.
        Dim blnControls As Boolean = Not IsNothing(InputCtrl) AndAlso Not IsNothing(InputCtrl.Controls) AndAlso InputCtrl.Controls.Count > 0
        If blnControls Then
            For Each ctrl In InputCtrl.Controls
                Dim xCtrl As Control = CType(ctrl, Control)
                ' Only these seven types are collected directly. Their names become keys, so two
                ' direct children with the same Name make Hashtable.Add throw, and this function
                ' does not catch that.
                If TypeOf xCtrl Is RadioButton Or TypeOf xCtrl Is CheckBox Or TypeOf xCtrl Is System.Windows.Forms.TextBox Or TypeOf xCtrl Is System.Windows.Forms.ComboBox Or TypeOf xCtrl Is Label Or TypeOf xCtrl Is Button Or TypeOf xCtrl Is DateTimePicker Then
                    hshControls.Add(xCtrl.Name, xCtrl)
                ElseIf TypeOf xCtrl Is GroupBox Then
                    'If the GroupBox is on a TabPage, then it is within the TabControl
                    Dim grpBx As GroupBox = CType(xCtrl, GroupBox)
                    Dim hc As Hashtable = GetAllControls(grpBx)
                    If Not IsNothing(hc) AndAlso hc.Count > 0 Then
                        For Each ky In hc.Keys
                            Dim xKy As String = CType(ky, String)
                            ' For nested controls the first one found with a given name is kept
                            ' and later duplicates are skipped. A direct child added after a
                            ' nested control with the same name would still reach the unguarded
                            ' Add above.
                            If Not hshControls.ContainsKey(xKy) Then
                                hshControls.Add(xKy, hc(xKy))
                            End If
                        Next
                    End If
                ElseIf TypeOf xCtrl Is TabControl Then
                    'In addition to each TabPage, get the GroupBox controls on the TabPage
                    Dim tbc As TabControl = CType(xCtrl, TabControl)
                    ' Each TabPage is searched like a container, so controls on every page are
                    ' collected, not only those on the selected tab. GroupBoxes on a page are
                    ' handled by the recursive call.
                    For Each tp As TabPage In tbc.TabPages
                        Dim hc As Hashtable = GetAllControls(tp)
                        If Not IsNothing(hc) AndAlso hc.Count > 0 Then
                            For Each ky In hc.Keys
                                Dim xKy As String = CType(ky, String)
                                If Not hshControls.ContainsKey(xKy) Then
                                    hshControls.Add(xKy, hc(xKy))
                                End If
                            Next
                        End If
                    Next
                End If
            Next
        End If
        Return hshControls
    End Function
    ''' <summary>
    ''' Estimates the index from geometry instead of asking each row. It assumes every row has the
    ''' template height and ignores any horizontal scroll bar. Null, empty and failing grids all
    ''' give 0.
    ''' </summary>
    Public Function GetDataGridViewLastVisibleRowIndex(dg As DataGridView) As Integer
        Try
            If IsNothing(dg) Then
                Return 0
            ElseIf dg.RowCount = 0 Then
                Return 0
            Else
                Dim rowHeight As Integer = dg.RowTemplate.Height
                Dim firstVisibleRowIndex As Integer = dg.FirstDisplayedScrollingRowIndex
                Dim windowHeight As Integer = dg.Height
                If dg.ColumnHeadersVisible Then
                    windowHeight -= dg.ColumnHeadersHeight
                End If
                ' Example: Height 230 with a 30-pixel header leaves 200. With rows 20 high that is
                ' Floor(200/20) = 10 rows, so a first displayed row of 5 gives 15. The Double from
                ' Floor is converted back to Integer implicitly.
                Dim lastVisibleRowIndex As Integer = firstVisibleRowIndex + Math.Floor(windowHeight / rowHeight)
                ' The estimate is capped at RowCount, so a short grid does not report rows it
                ' lacks.
                Return Math.Min(lastVisibleRowIndex, dg.RowCount)
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' The width only ever grows, because the search starts from the current DropDownWidth. Null
    ''' and empty combo boxes are left alone.
    ''' </summary>
    Public Sub AutosizeComboBoxDropDown(ByVal cbo As ComboBox)
        'Purpose: adjust the DropDownWidth so the longest Item value fits
        If IsNothing(cbo) Then
            Exit Sub
        ElseIf cbo.Items.Count = 0 Then
            Exit Sub
        End If
        Try
            Dim nMaxDropDownWidth As Integer = cbo.DropDownWidth
            Using g As Graphics = cbo.CreateGraphics()
            Dim fnt As Font = cbo.Font
            ' When there are more items than MaxDropDownItems, the list shows a vertical scroll
            ' bar, which takes up part of the width. Its width is added so the longest text is not
            ' hidden behind it.
            Dim scrollBarWidth As Integer = If(cbo.Items.Count > cbo.MaxDropDownItems,
                                                SystemInformation.VerticalScrollBarWidth, 0)
            Dim nCurrStringLength As Integer
            ' Items are converted to String. If one cannot be converted, the exception is
            ' swallowed and DropDownWidth stays unchanged.
            For Each sItem As String In cbo.Items
                ' Example: a current width of 120 and a longest item measuring 150 pixels, with 12
                ' items against MaxDropDownItems 8 and a 17-pixel scroll bar, sets the width to
                ' 167.
                nCurrStringLength = CInt(g.MeasureString(sItem, fnt).Width) + scrollBarWidth
                If nMaxDropDownWidth < nCurrStringLength Then nMaxDropDownWidth = nCurrStringLength
            Next sItem
            End Using
            cbo.DropDownWidth = nMaxDropDownWidth
            ' Resetting the selection length stops the control from showing its text highlighted
            ' after the resize.
            cbo.SelectionLength = 0 ' removes selected text
        Catch ex As System.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Works like AutosizeComboBoxDropDown but sets ColumnWidth, which only affects how a
    ''' multi-column list box lays out items. It only widens, and any failure leaves the width
    ''' unchanged.
    ''' </summary>
    Public Sub AutosizeListBoxColumns(ByVal lsb As ListBox)
        'Purpose: adjust the ColumnWidth so the longest Item value fits
        If IsNothing(lsb) Then
            Exit Sub
        ElseIf lsb.Items.Count = 0 Then
            Exit Sub
        End If
        Try
            Dim nMaxColumnWidth As Integer = lsb.ColumnWidth
            Using g As Graphics = lsb.CreateGraphics()
            Dim fnt As Font = lsb.Font
            Dim nCurrStringLength As Integer
            For Each sItem As String In lsb.Items
                ' A fixed 10 pixels is added to each measured width. Unlike the combo version, no
                ' scroll bar width is added.
                nCurrStringLength = CInt(g.MeasureString(sItem, fnt).Width) + 10
                If nMaxColumnWidth < nCurrStringLength Then nMaxColumnWidth = nCurrStringLength
            Next sItem
            End Using
            lsb.ColumnWidth = nMaxColumnWidth
        Catch ex As System.Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the largest size, in half-point steps from 6 points, at which the text fits inside
    ''' the control less padding. A new font is returned that the caller owns, except when the text
    ''' measures zero wide: then the control's own Font is returned and must not be disposed. The
    ''' result is Nothing if measuring fails.
    ''' </summary>
    Public Function AutosizeTextFontToControl(control As Control, graphic As Graphics, padding As Integer) As Font
        Try
            Dim myFont As Font = New Font(control.Font.FontFamily, 6, control.Font.Style)
            Dim stringSize As SizeF = graphic.MeasureString(control.Text, myFont)
            ' When the text measures zero wide, there is nothing to fit, so the trial font is
            ' released and the control keeps its current font.
            If stringSize.Width = 0 Then
                myFont.Dispose()
                Return control.Font
            End If

            ' The loop stops as soon as either width or height reaches the limit. It therefore
            ' ends on the first size that no longer fits.
            While stringSize.Width < control.Width - padding AndAlso stringSize.Height < control.Height - padding
                Dim oldFont As Font = myFont
                ' Each step replaces the font and disposes the old one, so only one trial font is
                ' held at a time.
                myFont = New Font(oldFont.FontFamily, oldFont.Size + 0.5F, oldFont.Style)
                oldFont.Dispose()
                stringSize = graphic.MeasureString(control.Text, myFont)
            End While

            Dim lastFont As Font = myFont
            ' Steps back half a point from the first size that did not fit. Example: if 11.5 fits
            ' but 12 is too wide, the loop ends at 12 and 11.5 is returned. If 6 points already
            ' fails, the loop never runs and 5.5 is returned.
            myFont = New Font(lastFont.FontFamily, lastFont.Size - 0.5F, lastFont.Style)
            lastFont.Dispose()
            Return myFont

        Catch ex As System.Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Accepts any object, such as a database field, and returns "" for DBNull, Nothing, values
    ''' that cannot become a String, and empty text.
    ''' </summary>
    Public Function HTMLToCharCodes(ByVal value As Object) As String
        'Last updated: 3/7/2021
        If IsDBNull(value) OrElse IsNothing(value) Then Return ""
        Dim in_string As String
        Try
            ' Implicit conversion of the object to String. A failure gives "" instead of an
            ' exception.
            in_string = value
        Catch ex As Exception
            Return ""
        End Try
        If in_string = "" Then
            Return ""
        End If

        ' This undoes CharCodesToHTML for text read back from the saved XML, so "a&nbsp;b" returns
        ' to "a b".
        in_string = in_string.Replace("&nbsp;", " ")
        in_string = in_string.Replace("&quot;", Chr(34))
        in_string = in_string.Replace("&#039;", "'")
        in_string = in_string.Replace("&lt;", "<")
        in_string = in_string.Replace("&gt;", ">")
        in_string = in_string.Replace("&#8242;", "'")
        in_string = in_string.Replace("&#8243;", "'")
        in_string = in_string.Replace("&#96;", "'")
        in_string = in_string.Replace("&#94;", "'")
        in_string = in_string.Replace("&#180;", "'")
        in_string = in_string.Replace("&#39;", "'")
        in_string = in_string.Replace("&#160;", "'")
        in_string = in_string.Replace("&#x20;", "'")
        in_string = in_string.Replace("&#x27;", "'")
        ' "&amp;" is decoded last, mirroring CharCodesToHTML, which encodes it first. Stored
        ' "&amp;lt;" therefore becomes the literal text "&lt;" instead of "<", so text that
        ' already contained entities survives a round trip.
        in_string = in_string.Replace("&amp;", "&")
        Return in_string
    End Function
    ''' <summary>
    ''' Nothing and "" both return "", because VB string comparison treats Nothing as empty.
    ''' </summary>
    Public Function CharCodesToHTML(iString As String) As String
        'Last updated: 3/7/2021
        If iString = "" Then
            Return ""
        End If
        ' The ampersand is encoded first so that the ampersands inside the entities added below
        ' are not encoded again; "A & B" becomes "A&nbsp;&amp;&nbsp;B".
        iString = iString.Replace("&", "&amp;")
        ' Spaces become "&nbsp;", so leading, trailing and repeated spaces are kept exactly when
        ' stored in the XML.
        iString = iString.Replace(" ", "&nbsp;")
        iString = iString.Replace(Chr(34), "&quot;")
        iString = iString.Replace("'", "&#039;")
        iString = iString.Replace("<", "&lt;")
        iString = iString.Replace(">", "&gt;")
        iString = iString.Replace("'", "&#8242;")
        iString = iString.Replace("'", "&#39;")
        iString = iString.Replace("'", "&#160;")
        iString = iString.Replace("'", "&#x20;")
        Return iString
    End Function
    ''' <summary>
    ''' Wraps the API call with a 50-character buffer. The call writes the name followed by a null
    ''' character, and only the text before the first null is returned.
    ''' </summary>
    Public Function GetUserName() As String
        Dim lResult As Integer
        Dim sUserName As String = New String(" "c, 50)
        Dim lSize As Integer = 50
        lResult = GetUserName(sUserName, lSize)
        Return sUserName.Substring(0, sUserName.IndexOf(Chr(0)))
    End Function
    ''' <summary>
    ''' The full Windows path is used when that file exists. Otherwise the bare program name is left
    ''' for the shell to find. Any failure to start is ignored without notice.
    ''' </summary>
    Public Sub OpenNotepad(FileName As String)
        'General function to open Notepad
        Dim ps As System.Diagnostics.ProcessStartInfo
        ps = New System.Diagnostics.ProcessStartInfo

        Dim DefaultAppName As String = "notepad.exe"
        If File.Exists("C:\Windows\notepad.exe") Then
            DefaultAppName = "C:\Windows\notepad.exe"
        End If

        Try
            ps.FileName = DefaultAppName
            ' The name is wrapped in quotes so paths with spaces reach the program as one
            ' argument. Collapsing doubled quotes means a name that is already quoted, such as "a
            ' b.txt" in quotes, does not end up double-quoted.
            ps.Arguments = Chr(34) & FileName & Chr(34)
            Dim strRepl As String = ps.Arguments.Replace("""""", Chr(34))
            ps.Arguments = strRepl
            ps.UseShellExecute = True
            Dim p As Process = Process.Start(ps)
        Catch ex As System.Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' A folder is opened as given. Any other path opens its parent folder, so the file itself does
    ''' not have to exist. True only means the process start did not throw.
    ''' </summary>
    Public Function OpenExplorer(FileOrFolderName As String) As Boolean
        'General function to open Windows Explorer
        Dim ps As System.Diagnostics.ProcessStartInfo
        ps = New System.Diagnostics.ProcessStartInfo
        Try
            ps.FileName = "C:\Windows\explorer.exe"
            If Directory.Exists(FileOrFolderName) Then
                ps.Arguments = Chr(34) & FileOrFolderName & Chr(34)
            Else
                ps.Arguments = Chr(34) & Path.GetDirectoryName(FileOrFolderName) & Chr(34)
            End If
            Dim strRepl As String = ps.Arguments.Replace("""""", Chr(34))
            ps.UseShellExecute = True
            Dim p As Process = Process.Start(ps)
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Uses a fixed install path with the same quoting as OpenNotepad. False means the program
    ''' could not be started at that path.
    ''' </summary>
    Public Function OpenWordpad(FileName As String) As Boolean
        'General function to open WordPad
        Dim ps As System.Diagnostics.ProcessStartInfo
        ps = New System.Diagnostics.ProcessStartInfo
        Try
            ps.FileName = "C:\Program Files\Windows NT\Accessories\wordpad.exe"
            ps.Arguments = Chr(34) & FileName & Chr(34)
            ps.Arguments = ps.Arguments.Replace("""""", Chr(34))
            ps.UseShellExecute = True
            Dim p As Process = Process.Start(ps)
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The bare program name is tried first, for the shell to resolve. If that throws, the fixed
    ''' install path in the Catch block is tried with the same arguments, and False is returned only
    ''' when both fail.
    ''' </summary>
    Public Function OpenExcel(FileName As String) As Boolean
        'General function to open MS Excel
        Dim ps As System.Diagnostics.ProcessStartInfo
        ps = New System.Diagnostics.ProcessStartInfo
        Try
            ps.FileName = "EXCEL"
            ps.Arguments = (Chr(34) & FileName & Chr(34)).Replace("""""", Chr(34))
            ps.UseShellExecute = True
            Dim p As Process = Process.Start(ps)
            Return True
        Catch ex As System.Exception
            Try
                ps.FileName = "C:\Program Files (x86)\Microsoft Office\root\Office16\EXCEL.exe"
                ps.Arguments = (Chr(34) & FileName & Chr(34)).Replace("""""", Chr(34))
                ps.UseShellExecute = True
                Dim p As Process = Process.Start(ps)
                Return True
            Catch ex1 As System.Exception
                Return False
            End Try
        End Try
    End Function
    ''' <summary>
    ''' The path is passed to the shell unquoted and without arguments, so a document path opens in
    ''' its associated program as well as an executable running. False when the start throws.
    ''' </summary>
    Public Function RunExe(FileName As String) As Boolean
        Dim ps As System.Diagnostics.ProcessStartInfo
        ps = New System.Diagnostics.ProcessStartInfo
        Try
            ps.FileName = FileName
            ps.UseShellExecute = True
            Dim p As Process = Process.Start(ps)
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function


End Module
