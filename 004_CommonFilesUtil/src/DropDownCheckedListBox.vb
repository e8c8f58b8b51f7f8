'http://www.vbforums.com/showthread.php?279243-multicomboCheckbox

''' <summary>
''' A read-only text box and a button open a separate popup form that holds the checked list. The
''' text box shows a summary of the ticked entries.
''' </summary>
Public Class DropDownCheckedListBox

    '####################################################################################################
    '# Usercontrol Events
    '####################################################################################################

    Public Sub New()

        ' This Call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        btnDropdown.Image = imlImageList.Images("DownArrow.ico")

        DL_Size = DL_Default_Size 'current size of control drop down list
        Dropdown_is_open = False  'starts with drop down list closed
        Ignore_Events = False

        chkListBox.Hide() 'starts with drop down list closed

        ' The list moves into its own borderless form so it can draw outside the bounds of the
        ' user control. Controls.Add takes chkListBox out of the user control's Controls.
        dropUpFormCtrl = New Form   'Create Form to drop in CheckBox List - this will mean it pops up outside the UserControl
        'Set the properties of the Form
        With dropUpFormCtrl
            ' With no border, no taskbar entry and TopMost, the popup looks like part of the
            ' control. Manual start position makes the Location set later take effect.
            .ShowInTaskbar = False
            .FormBorderStyle = Windows.Forms.FormBorderStyle.None
            .ControlBox = False
            .StartPosition = FormStartPosition.Manual
            .TopMost = True
            ' This is overwritten by ReInitialiseScrollBars once the control is on a form.
            .Location = chkListBox.Location
            .Width = chkListBox.Width
            .Controls.Add(chkListBox)   'Add the list of Checkboxes to the Form

        End With

        'Set the sizes of the Text box control so that it draws correctly on the display
        ReInitialiseSizes()

        'Reinitialise the Text within the Windows Control Text Box Element to reflect the number of Check-Box items selected by user
        Reinitialise_Text_Selected()

        Do_Not_Trigger_Change_Event_After_Populating_All_None_Items = False

    End Sub

    Public Event DropDown()
    ''' <summary>
    ''' Raised only for ticks made through the list while the flag is clear, never for changes made
    ''' by the property setters.
    ''' </summary>
    Public Event SelectionChanged(sender As DropDownCheckedListBox)

#Region "Public Properties"

    ''' <summary>
    ''' Returns the assigned entries without the two special ones. It returns Nothing when nothing
    ''' was assigned or only special entries remain. For example, {None/All, All/None, "A", "B"}
    ''' gives {"A", "B"}.
    ''' </summary>
    Public Property Items() As String()
        Get

            'Test if master_array is nothing = e.g. when text has been assigned
            '   but list has not been populated
            If IsNothing(Master_List_Array) Then
                Return Nothing
            End If

            Dim ItemsArray() As String
            ReDim ItemsArray(UBound(Master_List_Array)) 'define array 

            Dim items_array_post_ctr As Integer = -1
            For Master_list_array_pre_ctr As Integer = 0 To UBound(Master_List_Array)

                'Test for all / none items in Master Array
                If Master_List_Array(Master_list_array_pre_ctr) <> "<<All / None>>" And Master_List_Array(Master_list_array_pre_ctr) <> "<<None / All>>" Then
                    items_array_post_ctr = items_array_post_ctr + 1
                    ItemsArray(items_array_post_ctr) = Master_List_Array(Master_list_array_pre_ctr)
                End If

            Next Master_list_array_pre_ctr

            ' A counter still at -1 means no real entries were found.
            If items_array_post_ctr = -1 Then
                Return Nothing
            End If

            'Set the ItemsArray parameter to the correct size according to the number of items discovered
            '   within the master array (bar the all / none and none / all items)
            ReDim Preserve ItemsArray(0 To items_array_post_ctr)

            Return ItemsArray

        End Get
        Set(ByVal AssignItemsArray As String())

            'Control flag to ensure a Change event is not triggered
            '   during the control of events after property is set
            Do_Not_Trigger_Change_Event_After_Populating_All_None_Items = True

            'Store selected items
            Dim Selected_Items_Before_Repopulation() As String = SelectedItems

            chkListBox.Items.Clear()

            ' When nothing was ticked before, including the first assignment, every real entry
            ' ends up ticked. Otherwise the earlier ticks are matched again by text.
            Master_List_Array = AssignItemsArray            'set Main Items Array
            'Insert any all / none items as required
            If All_None_Present_Flag Then
                If Not IsNothing(Master_List_Array) Then
                    ' The special entries are added only when the array does not already start
                    ' with them. This lets HasAllNone pass in an array that already holds them
                    ' without getting four.
                    If Master_List_Array.Length < 2 OrElse Not (Master_List_Array(0) = "<<None / All>>" And Master_List_Array(1) = "<<All / None>>") Then

                        'Item Master_List_Array does not start with "<<None / All>>", "<<All / None>>"

                        'Create a New Array to Hold the Original Array Items and the Two 'All / None' Items
                        Dim NewArray(0 To UBound(Master_List_Array) + 2) As String
                        'Insert 'All / None' Items
                        NewArray(0) = "<<None / All>>"
                        NewArray(1) = "<<All / None>>"
                        'Enter the Original Items into the Array Starting at Item 2 in the Array
                        For ctr = 0 To UBound(Master_List_Array)
                            NewArray(ctr + 2) = Master_List_Array(ctr)
                        Next ctr
                        'Set Master_Array to NewArray
                        Master_List_Array = NewArray
                    End If
                End If
            End If
            'Populate List
            Populate_List()

            'Re-Select Items Selected before repopulation
            If IsNothing(Selected_Items_Before_Repopulation) Then
                'No items selected - so all items should be selected
                SelectAllItems()
            Else
                'set selected items as before
                SelectedItems = Selected_Items_Before_Repopulation
            End If

            'Reinitialise the Text within the Windows Control Text Box Element to reflect the number of Check-Box items selected by user
            Reinitialise_Text_Selected()

            ' Do not need all / non item count change event any more so set flag to false.
            Do_Not_Trigger_Change_Event_After_Populating_All_None_Items = False

        End Set
    End Property

    Public Property SelectedItems() As String()
        Get

            With chkListBox

                'Test if no items exist in list array
                If .Items.Count = 0 Then
                    Return Nothing      'Is equivalent to empty set
                End If

                'Test if no items selected in list array
                If .CheckedIndices.Count = 0 Then
                    Return Nothing      'Is equivalent to empty set
                End If

                'Are All of the Check-Boxes selected
                If .CheckedIndices.Count = .Items.Count Then
                    ' When every box is ticked, the stored array itself is returned. When
                    ' HasAllNone is on, that array includes the two special entries.
                    Return Master_List_Array   'Is equivalent to original array
                End If

                'We have found that some items are checked - but are not all checked (and not zero)
                '   so set the return array size to all options
                Dim retArrayStr(.Items.Count - 1) As String

                Dim retArrayStrCtr As Integer = -1

                For Each Selectedcheckbox As Integer In .CheckedIndices

                    'Test for null / all items
                    If All_None_Present_Flag Then
                        If .Items(Selectedcheckbox).ToString = "<<None / All>>" Or .Items(Selectedcheckbox).ToString = "<<All / None>>" Then
                            'Ignore these items
                            Continue For
                        End If
                    End If

                    retArrayStrCtr += 1
                    retArrayStr(retArrayStrCtr) = .Items(Selectedcheckbox).ToString


                Next

                ' Only special entries were ticked, so this counts as an empty selection.
                If retArrayStrCtr = -1 Then
                    'All items selected are all / none options
                    retArrayStr = Nothing
                Else
                    ReDim Preserve retArrayStr(0 To retArrayStrCtr) 'elements begin at 0 to checkedItems.Count - 1
                End If

                Return retArrayStr

            End With

        End Get
        Set(ByVal AssignItemsArray As String())

            ' Matching is by item text. Values not in the list are ignored, duplicate texts are
            ' all ticked, and Nothing unticks everything. No SelectionChanged is raised.
            Do_Not_Trigger_Change_Event_After_Populating_All_None_Items = True

            With chkListBox

                If .Items.Count = 0 Then
                    'No items exist in list array - is equivalent to empty
                Else

                    For CheckBoxIndex As Integer = 0 To .Items.Count - 1

                        If IsNothing(AssignItemsArray) Then

                            .SetItemChecked(CheckBoxIndex, False)

                        ElseIf AssignItemsArray.Contains(.Items(CheckBoxIndex).ToString) = False Then

                            .SetItemChecked(CheckBoxIndex, False)

                        Else
                            '.Items(CheckBoxIndex).ToString is in the AssignItemsArray List
                            '   so select Item
                            .SetItemChecked(CheckBoxIndex, True)

                        End If

                    Next

                End If

            End With

            'Redefine text to reflect everything that is checked
            Reinitialise_Text_Selected()

            Do_Not_Trigger_Change_Event_After_Populating_All_None_Items = False

        End Set
    End Property

    ''' <summary>
    ''' Called directly, this does not set the flag. Each entry whose state changes then passes
    ''' through the ItemCheck handler, which refreshes the text and raises SelectionChanged for that
    ''' entry.
    ''' </summary>
    Public Sub SelectAllItems()
        'Use if desired to check all check box items

        With chkListBox

            If .Items.Count = 0 Then
                'No items exist in list array
                Exit Sub   'Is equivalent to empty
            End If


            For CheckBoxIndex As Integer = 0 To .Items.Count - 1
                'Check Item is neither '<<None / All>>' nor '<<All / None>>' - so selected as a value

                If .Items(CheckBoxIndex).ToString <> "<<None / All>>" AndAlso .Items(CheckBoxIndex).ToString <> "<<All / None>>" Then
                    .SetItemChecked(CheckBoxIndex, True)
                End If

            Next

        End With
    End Sub

    ''' <summary>
    ''' Like SelectAllItems, a direct call raises SelectionChanged for each entry that changes.
    ''' </summary>
    Public Sub UnselectAllItems()
        'Use if desired to un-check all check box items

        With chkListBox

            If .Items.Count = 0 Then
                'No items exist in list array
                Exit Sub   'Is equivalent to empty
            End If

            For CheckBoxIndex As Integer = 0 To .Items.Count - 1
                'Check Item is neither '<<None / All>>' nor '<<All / None>>' - so unselected as a value

                If .Items(CheckBoxIndex).ToString <> "<<None / All>>" AndAlso .Items(CheckBoxIndex).ToString <> "<<All / None>>" Then
                    .SetItemChecked(CheckBoxIndex, False)
                End If

            Next

        End With
    End Sub

    Public ReadOnly Property AllItemsSelected() As Boolean
        'Read-only property that defines if all items in the drop down list are selected
        Get
            ' This is also True when there are no real entries, because both counts are 0.
            Return ItemsCount = SelectedItemsCount
        End Get
    End Property

    ''' <summary>
    ''' The value is returned through the property name. The two special entries are never counted.
    ''' </summary>
    Public ReadOnly Property ItemsCount() As Integer
        'Read-only property that defines the number of items in the drop down list
        Get
            If chkListBox.Items.Count = 0 Then
                Return 0
            ElseIf All_None_Present_Flag And chkListBox.Items.Count = 2 Then
                'Only Items in List are the All / None items
                Return 0
            Else
                ItemsCount = chkListBox.Items.Count
                'If All / None Item is present then remove the 2 items that reflect this
                If All_None_Present_Flag Then
                    ItemsCount = ItemsCount - 2
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property SelectedItemsCount() As Integer
        'Read-only property that defines the number of selected items in the drop down list
        Get
            If chkListBox.Items.Count = 0 Then
                'No items in list
                Return 0
            ElseIf All_None_Present_Flag And chkListBox.Items.Count = 2 Then
                'Only Items in List are the All / None and None / All items
                Return 0
            ElseIf IsNothing(chkListBox.SelectedItems) Then
                'No items selected
                Return 0
            Else
                ' Ticks are read with GetItemChecked and the special entries are skipped, so the
                ' count covers real entries only.
                SelectedItemsCount = 0
                For checkBoxCtr As Integer = 0 To chkListBox.Items.Count - 1

                    If All_None_Present_Flag Then
                        'Test for None / All and All / None Items and ignore these if present
                        If chkListBox.Items(checkBoxCtr).ToString() = "<<None / All>>" Or chkListBox.Items(checkBoxCtr).ToString() = "<<All / None>>" Then
                            'This item is an All / None - so ignore
                            Continue For
                        End If
                    End If

                    If chkListBox.GetItemChecked(checkBoxCtr) Then
                        SelectedItemsCount += 1
                    End If
                Next
            End If
        End Get
    End Property

    ''' <summary>
    ''' This is the number of rows visible in the popup. Setting it resizes the popup at once, and
    ''' the value is not range-checked.
    ''' </summary>
    Public Property DisplayListSize() As Integer
        'Read-write property that determines / refects the number of items in the drop down list to be displayed
        Get
            Return DL_Size
        End Get
        Set(ByVal NewValue As Integer)
            DL_Size = NewValue
            'Redimension the drop down list according to the Number of Items required to be displayed in the dropdownlist
            ReInitialiseScrollBars()

        End Set
    End Property

    Public ReadOnly Property DroppedDown() As Boolean
        'Read-only property to identify if drop down list is currently in a dropped down state
        Get
            Return Dropdown_is_open
        End Get
    End Property

    ''' <summary>
    ''' This is ignored, and the flag is left unchanged, while no Items have been assigned.
    ''' Otherwise the list is rebuilt through the Items setter, which keeps the current ticks.
    ''' </summary>
    Public Property HasAllNone() As Boolean
        Get
            Return All_None_Present_Flag
        End Get
        Set(value As Boolean)
            'This propery defines if the Dropdownlist will have an all none / none all option as the first
            '   and second item in the list
            'If this is set to 'true', existing list will be rewritten to reflect the value of this property and 
            '   will add / delete these items accordingly

            If IsNothing(Master_List_Array) Then
                'Cannot change all none if there are no items in the list
                Exit Property
            End If

            'All elements accessed here have been checked for valid state

            All_None_Present_Flag = value

            If All_None_Present_Flag = True Then
                'Ensure All None exist

                ' If Master_List_Array Has At Least 2 Values and Master_Array(0) = "<<None / All>>"
                ' and Master_Array(1) = "<<All / None>>" Then Do Not Modify (Already Set)

                If Master_List_Array.Length < 2 OrElse Not (Master_List_Array(0) = "<<None / All>>" And Master_List_Array(1) = "<<All / None>>") Then
                    'Insert the All None items as First and Second Items

                    'Create a New Array to Hold the Original Array Items and the Two 'All None' Items
                    Dim NewArray(0 To UBound(Master_List_Array) + 2) As String
                    'Insert 'All None' Items
                    NewArray(0) = "<<None / All>>"
                    NewArray(1) = "<<All / None>>"

                    'Enter the Original Items into the Array Starting at Item 2 in the Array
                    For ctr = 0 To UBound(Master_List_Array)
                        NewArray(ctr + 2) = Master_List_Array(ctr)
                    Next ctr
                    'Populate the Dropdownlist with the All Items
                    Items = NewArray
                End If

            Else
                'Ensure All None does not exist - remove if exisitng
                'If Master_Array has values and First Two Values are '<<None / All>>' and '<<All / None>>' then Remove these two items

                If Master_List_Array.Length >= 2 Then
                    ' Removal happens only when the special pair is at the front. For example, 5
                    ' entries (2 special and 3 real) leave a 3 entry array. Exactly 2 entries
                    ' leave Nothing, which empties the list.
                    If Master_List_Array(0) = "<<None / All>>" And Master_List_Array(1) = "<<All / None>>" Then
                        'Create a Second Temporary Array and transfer the remaining items...

                        Dim NewArray() As String = Nothing
                        'Create a New Array to Hold the Original Array Items Bar the (First) two items

                        If Master_List_Array.Length > 2 Then
                            ReDim NewArray(0 To UBound(Master_List_Array) - 2)

                            'Enter the Original Items into the Array Starting at Item 0 in the Array
                            For ctr = 2 To UBound(Master_List_Array)
                                NewArray(ctr - 2) = Master_List_Array(ctr)
                            Next ctr
                        End If

                        'Assign 'Items' parameter to NewArray
                        Items = NewArray
                    End If
                End If
            End If
        End Set
    End Property

#End Region

    'Control Events

#Region "Control Events"

    ''' <summary>
    ''' Keeps the text box, button and popup sized to the control.
    ''' </summary>
    Private Sub MyBase_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ReInitialiseSizes()
    End Sub

    ''' <summary>
    ''' Focus can leave the list because the user pressed the drop-down button. The flag is set here
    ''' so a later ToggleDropdown from that press does not reopen the list it just closed. Hover,
    ''' mouse-up, key presses, a text box click and ReInitialiseSizes clear it again.
    ''' </summary>
    Private Sub MyBase_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus, chkListBox.LostFocus

        'note the lostfocus event may be called as a result
        'of changing the focus to the listbox

        Dropdown_mouse_pressed = True

        'Hide chDropDown
        Dropdown_is_open = False

        chkListBox.Hide()
        dropUpFormCtrl.Hide()

        btnDropdown.Image = imlImageList.Images("DownArrow.ico")

    End Sub

    ''' <summary>
    ''' A hover means no button press is in progress, so the flag is cleared.
    ''' </summary>
    Private Sub MyBase_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover, txtText.MouseHover

        'Reset Dropdown Button Event Flag
        Dropdown_mouse_pressed = False

    End Sub

    ''' <summary>
    ''' A click on the text box can close the list but never opens it.
    ''' </summary>
    Private Sub txtText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtText.Click

        Dropdown_mouse_pressed = False

        'Close the drop down list if it is currently open
        If Dropdown_is_open Then
            ToggleDropdown()
        End If

    End Sub

    ''' <summary>
    ''' The popup height is DL_Size rows plus 3 pixels. For example, 6 rows with an item height of
    ''' 13 give 81.
    ''' </summary>
    Private Sub ReInitialiseScrollBars()
        'This routine is used to set and / or reset the size of the drop down count

        If Not IsNothing(dropUpFormCtrl) Then

            'Size Control According to Number of Items in DL
            dropUpFormCtrl.Height = CInt(DL_Size * chkListBox.ItemHeight + 3)
            'Set Height and Location
            chkListBox.Height = dropUpFormCtrl.Height
            chkListBox.Top = 0

            'Found http://www.vbforums.com/showthread.php?322560-VB-6-Popup-a-Window-in-an-activex-UserControl
            Dim Frm As Form = FindForm()
            ' FindForm returns Nothing until the control sits on a form, for example during the
            ' constructor. The popup location is then left as it was.
            If Not Frm Is Nothing Then
                ' This turns the control's origin into parent form client coordinates, then adds
                ' the screen position of the form's client area. For example, client point
                ' (10,40), a text box 20 high and a client area at screen (100,200) give a popup
                ' at (110,260), just below the text box.
                Dim EndLocation As System.Drawing.Point = ParentForm.PointToClient(PointToScreen(Drawing.Point.Empty))
                EndLocation.Y = EndLocation.Y + txtText.Height  'Move Below ComboBox
                Dim CurFormRect As Rectangle = Frm.RectangleToScreen(Frm.ClientRectangle)
                EndLocation.X = EndLocation.X + CurFormRect.Left
                EndLocation.Y = EndLocation.Y + CurFormRect.Top
                dropUpFormCtrl.Location = EndLocation
            End If

            dropUpFormCtrl.Width = chkListBox.Width

        End If

    End Sub

    Private Sub ReInitialiseSizes()
        'This routine is used to set and / or reset the size of the User Control

        'define the flags that control flow logic
        Dropdown_mouse_pressed = False

        'Size and locate drop down button
        txtText.Width = Me.Width
        ' The button is laid over the right end of the text box.
        btnDropdown.Left = txtText.Width - btnDropdown.Width

        'Deal with changes to control height
        chkListBox.Width = Me.Width
        ' The control shrinks to the text box height because the list is shown in the popup, not
        ' inside the control.
        Me.Height = txtText.Height

        ReInitialiseScrollBars()

    End Sub

    ''' <summary>
    ''' The key event is forwarded so handlers on this control see keys typed in the text box.
    ''' </summary>
    Private Sub txtText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtText.KeyPress

        Dropdown_mouse_pressed = False

        OnKeyPress(e)
    End Sub

    Private Sub txtText_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtText.KeyUp

        Dropdown_mouse_pressed = False

        OnKeyUp(e)
    End Sub

    Private Sub Populate_List()

        'Populate ListBox with Item List
        'Check dropDownItems defined
        If Not Master_List_Array Is Nothing Then
            'Loop through Array
            For thisItem As Integer = 0 To Master_List_Array.GetUpperBound(0)
                ' Nothing entries are skipped, so the list can be shorter than the array.
                If Not (Master_List_Array(thisItem)) Is Nothing Then
                    Dim num As Integer = chkListBox.Items.Add(Master_List_Array(thisItem))
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' The special entries are unticked under the flag, so doing so does not clear or set all the
    ''' real entries before the list opens or closes.
    ''' </summary>
    Private Sub btnDropdown_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDropdown.MouseDown

        'If All None is present - the first two items will be selected automatically as the ddl loses focus
        '   We want to give the user the ability to deselect each item as required therefore this is blocked here
        If All_None_Present_Flag Then
            Do_Not_Trigger_Change_Event_After_Populating_All_None_Items = True
            ' These guards allow a list with fewer than two rows.
            If chkListBox.Items.Count >= 1 Then
                chkListBox.SetItemChecked(0, False)
            End If
            If chkListBox.Items.Count >= 2 Then
                chkListBox.SetItemChecked(1, False)
            End If
            Do_Not_Trigger_Change_Event_After_Populating_All_None_Items = False
        End If

        'Open or close the drop down list depending on its current state

        ToggleDropdown()

    End Sub

    Private Sub btnDropdown_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDropdown.MouseHover

        Dropdown_mouse_pressed = False

    End Sub

    Private Sub btnDropdown_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDropdown.MouseUp

        Dropdown_mouse_pressed = False

    End Sub

    Private Sub chkListBox_itemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chkListBox.ItemCheck

        ' SetItemChecked inside this handler raises ItemCheck again, and the property setters also
        ' tick boxes from code. With the flag set, those nested or programmatic calls return here,
        ' so neither cascades nor raises SelectionChanged.
        If Do_Not_Trigger_Change_Event_After_Populating_All_None_Items Then
            'All / None Being Populated - Do Not Raise Event
            Exit Sub
        End If

        'Handle item check events within a listbox within a user control
        '
        'When an item is checked within the listBox, this 'item check event'
        'is fired into this user control, so that the flag can be set on
        'item check from within the user control

        'Disable Change Events
        Do_Not_Trigger_Change_Event_After_Populating_All_None_Items = True

        'If the All / None Items are present and one of them is checked then all of the other items
        '   are switched on (first item) or off (second item)
        If All_None_Present_Flag And (e.Index = 0 Or e.Index = 1) Then
            If chkListBox.Items.Count > 2 Then
                For childctr As Integer = 2 To chkListBox.Items.Count - 1
                    ' Index 0 (None / All) ticks every real entry and index 1 (All / None) unticks
                    ' them all. This depends on the two special entries always sitting at indices
                    ' 0 and 1, with real entries from index 2 onward.
                    chkListBox.SetItemChecked(childctr, (e.Index = 0))
                Next
            End If
        Else
            'Standard item - set its check state
            chkListBox.SetItemChecked(e.Index, CBool(e.NewValue))
        End If

        'Reinitialise Text Reflecting the tick sate of the list box items
        Reinitialise_Text_Selected()

        'Complete Event
        RaiseEvent SelectionChanged(Me)

        'Turn Change Events Back On
        Do_Not_Trigger_Change_Event_After_Populating_All_None_Items = False

    End Sub

    ''' <summary>
    ''' The two special entries act as buttons, not as states. Any mouse movement over the list
    ''' unticks them, so the next click on one of them raises ItemCheck again.
    ''' </summary>
    Private Sub chkListBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkListBox.MouseMove
        If Not All_None_Present_Flag Then
            'Do not process block event if All None not present
            Exit Sub
        End If

        'If All None is present - the first two items will be selected automatically as the ddl loses focus
        '   We want to give the user the ability to deselect each item as required therefore this is blocked here
        Do_Not_Trigger_Change_Event_After_Populating_All_None_Items = True
        If chkListBox.Items.Count >= 1 Then
            If chkListBox.GetItemCheckState(0) = CheckState.Checked Then
                chkListBox.SetItemChecked(0, False)
            End If
        End If
        If chkListBox.Items.Count >= 2 Then
            If chkListBox.GetItemCheckState(1) = CheckState.Checked Then
                chkListBox.SetItemChecked(1, False)
            End If
        End If
        Do_Not_Trigger_Change_Event_After_Populating_All_None_Items = False

    End Sub

#End Region


#Region "Private Variables"

    Private dropUpFormCtrl As Windows.Forms.Form 'Form to hold CheckBox List so allows for popup capability outside user control space

    ''' <summary>
    ''' While this is True, ItemCheck returns at once. It is set around every change made from code.
    ''' </summary>
    Private Do_Not_Trigger_Change_Event_After_Populating_All_None_Items As Boolean = False

    Private All_None_Present_Flag As Boolean = False 'Boolean property to indicate if All / None items have been included in the drop down list

    Private Shared Selected_Text As String

#End Region

#Region "Const"

    Private Const DL_Default_Size As Integer = 6

#End Region
    '
    Private Sub Reinitialise_Text_Selected()
        'This subroutine is used to (re)set the text in the dropdown textbox to reflect
        '   the current selection state of the items in the drop down list

        'http://www.codeproject.com/Tips/492088/How-to-Retrieve-List-of-Selected-Items-from-Checke
        'Get Number Items in Drop down List
        'Reinitialise Text Display The Number Of Items Selected in Drop Down List

        If chkListBox.Items.Count = 0 Then
            'No items exist in list array
            txtText.Text = "[Select ...]"
            Exit Sub

        End If

        'Unless All_None_Present_Flag is True the two items will not be included and the item count variable
        '   will not need adjustment to account for them
        Dim ItemCount As Integer = chkListBox.Items.Count

        'If All / None Item is present then remove the 2 items that reflect this
        If All_None_Present_Flag = True Then
            ' The two special entries are left out of the total.
            ItemCount = ItemCount - 2
        End If

        'Get Number of Items Selected
        Dim numOfchecked As Integer = 0
        For checkBoxCtr As Integer = 0 To chkListBox.Items.Count - 1


            If All_None_Present_Flag Then
                'Test for None / All and All / None Items and ignore these if present
                If chkListBox.Items(checkBoxCtr).ToString() = "<<None / All>>" Or chkListBox.Items(checkBoxCtr).ToString() = "<<All / None>>" Then
                    'This item is an All / None - so ignore
                    Continue For
                End If

            End If

            If chkListBox.GetItemChecked(checkBoxCtr) Then
                numOfchecked += 1
            End If
        Next
        'Trap for everything / nothing selected
        If ItemCount = numOfchecked Then
            ' For example, 3 of 7 real entries ticked shows "3 of 7 Selected".
            txtText.Text = "[ All Selected ]"
        ElseIf numOfchecked = 0 Then
            'No Items Selected
            txtText.Text = "[Select ...]"
        Else
            'Set Text to display the number of items selected
            txtText.Text = "" & CStr(numOfchecked) & " of " & CStr(ItemCount) & " Selected"
        End If

    End Sub

#Region "Dropdown Control"

    ''' <summary>
    ''' Closing always happens when the list is open. Opening happens only when
    ''' Dropdown_mouse_pressed is clear.
    ''' </summary>
    Private Sub ToggleDropdown()
        'This subroutine (1) manages the drop down list activities when the drop down
        '           has just been opened (dropUpFormCtrl is displayed and the buttons symbol changed)
        '       And
        '           other activities when the dropdown has just been closed (dropUpFormCtrl is hidden and the buttons symbol changed)
        '       And
        '   (2) triggers the dropDown event

        If Dropdown_is_open Then
            'the dropdown is currently dropped down

            Dropdown_is_open = False
            'Reinitialise Text Reflecting the tick sate of the list box items
            Reinitialise_Text_Selected()
            chkListBox.Hide()
            dropUpFormCtrl.Hide()
            ' Focus goes back to the text box when the list closes.
            Dim blnSetting As Boolean = txtText.Focus
            'Reset the buttons direction character
            btnDropdown.Image = imlImageList.Images("DownArrow.ico")
        ElseIf Not Dropdown_mouse_pressed Then
            'dropdown not currently dropped down - so drop it down

            Dropdown_is_open = True
            ' This runs before Show so the popup follows the control if the host form has moved or
            ' been resized since it last opened. It also clears Dropdown_mouse_pressed.
            ReInitialiseSizes()
            dropUpFormCtrl.Show()
            chkListBox.Show()
            ' The list takes focus so a click elsewhere raises its LostFocus, which closes the
            ' popup.
            Dim blnSetting As Boolean = chkListBox.Focus

            ' This is raised only when opening, after the list is visible.
            RaiseEvent DropDown()
            'Reset the buttons
            btnDropdown.Image = imlImageList.Images("UpArrow.ico")
        End If

        'Reset Dropdown Button Event Flag
        Dropdown_mouse_pressed = False

    End Sub

#End Region
    '
#Region "Master Arrays"

    Private Master_List_Array() As String
    Private Dropdown_is_open As Boolean 'Boolean variable that identifies if the drop down box has been dropped down (ie is currently open)
    Private Ignore_Events As Boolean
    Private Dropdown_mouse_pressed As Boolean 'Boolean variable that identifies if the drop down box has just lost focus through a mouse action
    Private DL_Size As Integer 'Number of items displayed in the drop down list

#End Region

End Class
