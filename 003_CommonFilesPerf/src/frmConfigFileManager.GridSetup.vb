' Builds the bound tables and column layouts for the other-variables, calculated-variables,
' manual-entry and sail-inventory grids of the configuration file manager form, and resets the
' progress bar. Each grid initializer creates a new DataTable and binds it as the grid's
' DataSource, so the grid generates one column per table column in table order. It then renames,
' replaces or inserts columns and sets widths, alignment, tooltips and edit rules. Later steps
' look columns up by name and compute insert positions from other columns' indexes, so the order
' of removals and inserts matters. Form fields keep the tables, fonts, units menu items and the
' flags that decide which sail-inventory columns appear.
Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Forms.DataGridViewAutoSizeColumnMode
Imports System.Windows.Forms.DataGridViewContentAlignment


Partial Public Class frmConfigFileManager
  Inherits System.Windows.Forms.Form

#Region " Data Members"

  ''' <summary>
  ''' Shared handler used to clear and drive the progress bar; it must be set before
  ''' InitializeProgressBar runs, or the call fails inside the Try and is silently ignored.
  ''' </summary>
  Private m_ErrorHandler As CommonFilesUtil.clErrorHandling
  ''' <summary>
  ''' When True, the sail-inventory grid shows its Units column at a fixed 50 pixels with the
  ''' technical-problem tooltip; when False that column is hidden.
  ''' </summary>
  Private m_bUseTechnicalProblemField As Boolean
  ''' <summary>
  ''' When False, the sail-inventory grid hides its "Use" column.
  ''' </summary>
  Private m_bResultsAreFromAFT As Boolean
  ''' <summary>
  ''' Each of these four tables is replaced by a new instance every time its initializer runs, and
  ''' the matching grid is rebound to the new instance.
  ''' </summary>
  Private m_ManualEntryVars_DataTable As DataTable
  Private m_CalculatedVars_DataTable As DataTable
  Private m_OtherVars_DataTable As DataTable
  Private m_SailInventory_DataTable As DataTable
  ''' <summary>
  ''' The twelve decimal-count menu items, filled and wired in
  ''' Initialize_OtherVariables_DataGridView.
  ''' </summary>
  Private m_cxtOtherVariables_UnitsItems As ToolStripMenuItem()
  ''' <summary>
  ''' Italic, regular and bold variants of the form's DefaultFont, recreated on each call to
  ''' Initialize_OtherVariables_DataGridView.
  ''' </summary>
  Private m_FrozenFont As Font
  Private m_RegularFont As Font
  Private m_boldFont As Font
  ''' <summary>
  ''' Maps an other-variables column name to a flag. For the visible columns the flag equals that
  ''' column's ReadOnly setting, and the hidden index column is True. It must exist before
  ''' Initialize_OtherVariables_DataGridView runs.
  ''' </summary>
  Private m_SelectedColumns As Dictionary(Of String, Boolean)

#End Region

#Region " Initializations"

  ''' <summary>
  ''' Blocks the calling thread for 200 ms, then clears any progress-bar message, puts the bar back
  ''' at zero and clears again. Any exception is swallowed, so a failed reset never stops the
  ''' caller.
  ''' </summary>
  Private Sub InitializeProgressBar()
    Try
      Thread.Sleep(200)

      m_ErrorHandler.Clear(CommonFilesUtil.clErrorHandling.MessageTypeEnum.ProgressBar)

      m_ErrorHandler.SetProgressBarValue(0)
      m_ErrorHandler.SetProgressBarValue(0)

      m_ErrorHandler.Clear(CommonFilesUtil.clErrorHandling.MessageTypeEnum.ProgressBar)
    Catch ex As Exception

    End Try
  End Sub '' InitializeProgressBar

  ''' <summary>
  ''' Builds the units context menu and the other-variables grid. The grid's final column order is
  ''' Selected, units label, variable, decimals, the two line columns, input required, freeze, list
  ''' item and the hidden variable index.
  ''' </summary>
  Private Sub Initialize_OtherVariables_DataGridView()

    m_cxtOtherVariables_UnitsItems = {mnuVarDecimals_0, mnuVarDecimals_1, mnuVarDecimals_2, mnuVarDecimals_3, mnuVarDecimals_4,
                                      mnuVarDecimals_5, mnuVarDecimals_6, mnuVarDecimals_7, mnuVarDecimals_8,
                                      mnuVarDecimals_m1, mnuVarDecimals_m2, mnuVarDecimals_m3}
    ' Each decimal item's handler is removed before it is added. If this sub runs again, each item
    ' still has one Click subscription and is not fired twice.
    For i As Integer = 0 To UBound(m_cxtOtherVariables_UnitsItems)
      RemoveHandler m_cxtOtherVariables_UnitsItems(i).Click, New EventHandler(AddressOf mnuVarDecimals_Click)
      AddHandler m_cxtOtherVariables_UnitsItems(i).Click, New EventHandler(AddressOf mnuVarDecimals_Click)
    Next

    ' The units menu is rebuilt from scratch on each call. It has two fixed entries, "(blank)" and
    ' the user-defined entry, then one entry per unit name. All entries share
    ' ctxOtherVariables_Units_Click.
    ctxOtherVariables_Units.Items.Clear()
    Dim item_Blank As New ToolStripMenuItem
    item_Blank.Text = "(blank)"
    AddHandler item_Blank.Click, New EventHandler(AddressOf ctxOtherVariables_Units_Click)
    ctxOtherVariables_Units.Items.Add(item_Blank)

    Dim item_UserDefined As New ToolStripMenuItem
    item_UserDefined.Text = PerfConstants.USERDEFINED_CONST
    AddHandler item_UserDefined.Click, New EventHandler(AddressOf ctxOtherVariables_Units_Click)
    ctxOtherVariables_Units.Items.Add(item_UserDefined)

    For i As Integer = 0 To UBound(PerfConstants.UNITS_CONST)
      ' Empty unit names are skipped. For example, a five-entry units array with two empty strings
      ' yields a menu of 2 fixed plus 3 unit items.
      If PerfConstants.UNITS_CONST(i) <> "" Then
        Dim itemsIndex As Integer
        'create the item
        Dim item As New ToolStripMenuItem
        item.Text = PerfConstants.UNITS_CONST(i)
        AddHandler item.Click, New EventHandler(AddressOf ctxOtherVariables_Units_Click)
        itemsIndex = ctxOtherVariables_Units.Items.Add(item)
      End If
    Next

    m_RegularFont = New Font(DefaultFont, FontStyle.Regular)
    m_boldFont = New Font(DefaultFont, FontStyle.Bold)
    m_FrozenFont = New Font(DefaultFont, FontStyle.Italic)
    ' The old table's rows are emptied before a new table takes its place, so any code still
    ' holding the previous table sees it empty.
    If (IsNothing(m_OtherVars_DataTable) = False) Then
      m_OtherVars_DataTable.Rows.Clear()
    End If
    m_OtherVars_DataTable = New DataTable

    ' Add columns to data table
    m_OtherVars_DataTable.Columns.Add("Selected", GetType(Boolean))
    m_OtherVars_DataTable.Columns.Add(PerfConstants.COL_UNITSLABEL, GetType(String))
    m_OtherVars_DataTable.Columns.Add(PerfConstants.COL_CARSVARIABLE, GetType(String))
    m_OtherVars_DataTable.Columns.Add(PerfConstants.COL_DECIMALS, GetType(String))
    m_OtherVars_DataTable.Columns.Add(PerfConstants.COL_LINES1, GetType(String))
    m_OtherVars_DataTable.Columns.Add(PerfConstants.COL_LINES2, GetType(String))
    m_OtherVars_DataTable.Columns.Add(PerfConstants.COL_INPUT_REQUIRED, GetType(Boolean))
    m_OtherVars_DataTable.Columns.Add(PerfConstants.COL_FREEZE, GetType(Boolean))
    m_OtherVars_DataTable.Columns.Add(PerfConstants.COL_LIST_ITEM, GetType(String))
    m_OtherVars_DataTable.Columns.Add(PerfConstants.COL_VARIABLEINDEX, GetType(String))

    ' Binding generates one grid column per table column, indexes 0 to 9 in the order added above.
    ' The following steps rely on those names existing.
    Me.dgOtherVars.DataSource = m_OtherVars_DataTable

    ' The generated Selected column is swapped for one built here so its header, width and
    ' alignment can be set. Removing it shifts the others down by one, and the insert at index 0
    ' restores the original position.
    dgOtherVars.Columns.Remove("Selected")

    ' Add checkbox column to DataGridView and map to the DataSource
    Dim dataGridViewCheckBoxColumn_Selected As New DataGridViewCheckBoxColumn()
    dataGridViewCheckBoxColumn_Selected.DataPropertyName = "Selected"
    dataGridViewCheckBoxColumn_Selected.Name = "Selected"
    dataGridViewCheckBoxColumn_Selected.HeaderText = ""
    dataGridViewCheckBoxColumn_Selected.ReadOnly = False
    ' Dictionary.Add throws ArgumentException if the key is already present. Each key added in
    ' this sub must not be in m_SelectedColumns yet.
    m_SelectedColumns.Add("Selected", False)


    dataGridViewCheckBoxColumn_Selected.Width = 25
    dataGridViewCheckBoxColumn_Selected.CellTemplate.Style.Alignment = MiddleCenter

    dgOtherVars.Columns.Insert(0, dataGridViewCheckBoxColumn_Selected)


    ' CARS Variable
    dgOtherVars.Columns(PerfConstants.COL_UNITSLABEL).Width = 120
    ' The column keyed by the units-label constant is the one headed "CARS Variable" and is
    ' read-only. The column keyed by the variable constant is headed "Sample Log File Variable"
    ' and is editable.
    dgOtherVars.Columns(PerfConstants.COL_UNITSLABEL).HeaderText = "CARS Variable"
    dgOtherVars.Columns(PerfConstants.COL_UNITSLABEL).CellTemplate.Style.Alignment = MiddleCenter
    dgOtherVars.Columns(PerfConstants.COL_UNITSLABEL).ReadOnly = True
    m_SelectedColumns.Add(PerfConstants.COL_UNITSLABEL, True)

    ' Sample Log File Variable
    dgOtherVars.Columns(PerfConstants.COL_CARSVARIABLE).Width = 120
    dgOtherVars.Columns(PerfConstants.COL_CARSVARIABLE).HeaderText = "Sample Log File Variable"
    dgOtherVars.Columns(PerfConstants.COL_CARSVARIABLE).CellTemplate.Style.Alignment = MiddleCenter
    dgOtherVars.Columns(PerfConstants.COL_CARSVARIABLE).ReadOnly = False
    m_SelectedColumns.Add(PerfConstants.COL_CARSVARIABLE, False)

    'CARS Variable Decimals
    dgOtherVars.Columns(PerfConstants.COL_DECIMALS).Width = 80
    dgOtherVars.Columns(PerfConstants.COL_DECIMALS).HeaderText = PerfConstants.COL_DECIMALS
    dgOtherVars.Columns(PerfConstants.COL_DECIMALS).CellTemplate.Style.Alignment = MiddleCenter
    dgOtherVars.Columns(PerfConstants.COL_DECIMALS).ReadOnly = True
    m_SelectedColumns.Add(PerfConstants.COL_DECIMALS, True)

    'case 2913
    dgOtherVars.Columns(PerfConstants.COL_LINES1).Width = 60
    dgOtherVars.Columns(PerfConstants.COL_LINES1).HeaderText = PerfConstants.COL_LINES1
    dgOtherVars.Columns(PerfConstants.COL_LINES1).CellTemplate.Style.Alignment = MiddleCenter
    dgOtherVars.Columns(PerfConstants.COL_LINES1).ReadOnly = True
    m_SelectedColumns.Add(PerfConstants.COL_LINES1, True)

    'case 2913 
    dgOtherVars.Columns(PerfConstants.COL_LINES2).Width = 80
    dgOtherVars.Columns(PerfConstants.COL_LINES2).HeaderText = PerfConstants.COL_LINES2
    dgOtherVars.Columns(PerfConstants.COL_LINES2).CellTemplate.Style.Alignment = MiddleCenter
    dgOtherVars.Columns(PerfConstants.COL_LINES2).ReadOnly = True
    m_SelectedColumns.Add(PerfConstants.COL_LINES2, True)

    ' input required
    dgOtherVars.Columns.Remove(PerfConstants.COL_INPUT_REQUIRED)
    Dim dataGridViewCheckBoxColumn_InputRequired As New DataGridViewCheckBoxColumn()
    dataGridViewCheckBoxColumn_InputRequired.DataPropertyName = PerfConstants.COL_INPUT_REQUIRED
    dataGridViewCheckBoxColumn_InputRequired.Name = PerfConstants.COL_INPUT_REQUIRED
    dataGridViewCheckBoxColumn_InputRequired.HeaderText = "Input Required"
    dataGridViewCheckBoxColumn_InputRequired.ReadOnly = False
    m_SelectedColumns.Add(PerfConstants.COL_INPUT_REQUIRED, False)

    dataGridViewCheckBoxColumn_InputRequired.Width = 40
    dataGridViewCheckBoxColumn_InputRequired.CellTemplate.Style.Alignment = MiddleCenter

    dgOtherVars.Columns.Insert(dgOtherVars.Columns(PerfConstants.COL_LINES2).Index + 1, dataGridViewCheckBoxColumn_InputRequired)

    ' freeze variable
    dgOtherVars.Columns.Remove(PerfConstants.COL_FREEZE)
    Dim dataGridViewCheckBoxColumn_FREEZE As New DataGridViewCheckBoxColumn()
    dataGridViewCheckBoxColumn_FREEZE.DataPropertyName = PerfConstants.COL_FREEZE
    dataGridViewCheckBoxColumn_FREEZE.Name = PerfConstants.COL_FREEZE
    dataGridViewCheckBoxColumn_FREEZE.HeaderText = PerfConstants.COL_FREEZE
    dataGridViewCheckBoxColumn_FREEZE.ReadOnly = False
    m_SelectedColumns.Add(PerfConstants.COL_FREEZE, False)

    dataGridViewCheckBoxColumn_FREEZE.Width = 40
    dataGridViewCheckBoxColumn_FREEZE.CellTemplate.Style.Alignment = MiddleCenter

    dgOtherVars.Columns.Insert(dgOtherVars.Columns(PerfConstants.COL_INPUT_REQUIRED).Index + 1, dataGridViewCheckBoxColumn_FREEZE)

    ' list item
    dgOtherVars.Columns(PerfConstants.COL_LIST_ITEM).HeaderText = PerfConstants.COL_LIST_ITEM
    dgOtherVars.Columns(PerfConstants.COL_LIST_ITEM).CellTemplate.Style.Alignment = MiddleLeft
    dgOtherVars.Columns(PerfConstants.COL_LIST_ITEM).ReadOnly = False
    m_SelectedColumns.Add(PerfConstants.COL_LIST_ITEM, False)
    ' autosize list item column to fill the remaining width
    dgOtherVars.Columns(PerfConstants.COL_LIST_ITEM).AutoSizeMode = Fill

    ' The variable index stays bound to the table but is never shown to the user.
    dgOtherVars.Columns(PerfConstants.COL_VARIABLEINDEX).Visible = False
    m_SelectedColumns.Add(PerfConstants.COL_VARIABLEINDEX, True)

    ' Add tooltips over column titles 
    dgOtherVars.Columns(PerfConstants.COL_CARSVARIABLE).ToolTipText = String.Format("{0}_varthisvariablenameisreplacedbythenameofthevariableinthelogfile_var", PerfConstants.RES_REPLACEMENT_GENERIC)
    dgOtherVars.Columns(PerfConstants.COL_DECIMALS).ToolTipText = String.Format("{0}_varandtheunitsspecifiedwithitarepresentedthesamewayon_varimportanddetailedparametrictables_varsomeoftheseparameterscontainalternatepropertieswithdifferentlength_varpleasenotethatthenumberofdecimalsrefersonlytothemostcommonlyusedproperty_varwhicheverpropertythatis_var", PerfConstants.RES_REPLACEMENT_GENERIC)
    dgOtherVars.Columns(PerfConstants.COL_LINES1).ToolTipText = PerfConstants.RES_LINES
    dgOtherVars.Columns(PerfConstants.COL_INPUT_REQUIRED).ToolTipText = String.Format("{0}_varthisiscasesensitivethedefaultvaluesareshownnexttothevariablename_varlonglattheuserwoulddelta0nonstandarddefaultsareshowninredwhenthevariableis_varfrozenovertheravariables_varcalculateaftereauserentryexito_varthefrozenrowsarehighlightedinlightblue_varinordertochangethevaluethatisbeingtreatedasthedefaultallthefrozenvariablesmustbechangedtounfrozen_varmakethechangeandthenrefreezetheappropriatevariables", PerfConstants.RES_REPLACEMENT_GENERIC) + vbNewLine + "This is the sort order."
    dgOtherVars.Columns(PerfConstants.COL_FREEZE).ToolTipText = "This is the order used to present the CARS variables as listed in the configuration file." + vbNewLine + String.Format("For better guidance on entering variables, use the custom order in the Configuration File Manager indicated the same order as on {0}_var includes all variables including synonyms, alias and alternate units.", PerfConstants.RES_REPLACEMENT_GENERIC)

    Me.dgOtherVars.RowHeadersVisible = False
    Me.dgOtherVars.ColumnHeadersVisible = True 'Display Column Headings
    Me.dgOtherVars.AllowUserToResizeColumns = True
    Me.dgOtherVars.AllowUserToResizeRows = False
    Me.dgOtherVars.AllowUserToDeleteRows = False
    Me.dgOtherVars.AllowUserToAddRows = False
    Me.dgOtherVars.SelectionMode = DataGridViewSelectionMode.CellSelect
    Me.dgOtherVars.MultiSelect = False
    ' Runs after all inserts, so the header alignment also covers the replacement checkbox
    ' columns.
    For n As Integer = 0 To dgOtherVars.ColumnCount - 1
      dgOtherVars.Columns(n).HeaderCell.Style.Alignment = MiddleCenter
    Next

    Me.dgOtherVars.Invalidate()
  End Sub '' Initialize_OtherVariables_DataGridView

  Private Sub Initialize_CalculatedVariables_DataGridView()


    ' The current scroll position is read here but not applied later in this sub.
    Dim iFirstScrollingRowIndex As Integer = Me.dgCalcVars.FirstDisplayedScrollingRowIndex


    m_CalculatedVars_DataTable = New DataTable(PerfConstants.CALCULATED_VARS)

    '* Columns
    '*

    Dim ManualVarsColumn As DataColumn
    ManualVarsColumn = m_CalculatedVars_DataTable.Columns.Add(PerfConstants.COL_CARSVARIABLE, GetType(String))
    Dim AlternateVarsColumn As DataColumn
    AlternateVarsColumn = m_CalculatedVars_DataTable.Columns.Add(PerfConstants.COL_EQUATIONINFO, GetType(String))
    m_CalculatedVars_DataTable.Columns.Add(PerfConstants.COL_DECIMALS, GetType(String))

    Dim OtherMultiColumn As DataColumn
    OtherMultiColumn = m_CalculatedVars_DataTable.Columns.Add(PerfConstants.COL_LINES1, GetType(String))
    Dim OtherDetailedColumn As DataColumn
    OtherDetailedColumn = m_CalculatedVars_DataTable.Columns.Add(PerfConstants.COL_LINES2, GetType(String))

    Dim OtherCustomColumn As DataColumn
    ' Unlike its neighbours, this column's data type comes from Type.GetType on SystemString
    ' rather than a GetType expression.
    OtherCustomColumn = m_CalculatedVars_DataTable.Columns.Add(PerfConstants.COL_DELTAT, Type.GetType(SystemString))
    Dim ReportColumn As DataColumn
    ReportColumn = m_CalculatedVars_DataTable.Columns.Add(PerfConstants.COL_FREEZE, GetType(Boolean))
    Dim CommentsColumn As DataColumn
    CommentsColumn = m_CalculatedVars_DataTable.Columns.Add(PerfConstants.COL_LIST_ITEM, GetType(String))

    '* set datasource of DatGridView Control
    '*
    Me.dgCalcVars.DataSource = m_CalculatedVars_DataTable

    ' insert image column for image column containing pass/fail of the validation
    Dim ImageColumn0 As New DataGridViewImageColumn()

    ' The column is created under one name and renamed right after the insert. Every later lookup
    ' must use the _COLUMN name.
    ImageColumn0.Name = PerfConstants.COL_PASSFAIL
    Me.dgCalcVars.Columns.Insert(0, ImageColumn0)
    Me.dgCalcVars.Columns.Item(0).Name = PerfConstants.COL_PASSFAIL_COLUMN

    Me.dgCalcVars.Columns.Item(PerfConstants.COL_PASSFAIL_COLUMN).HeaderText = ""
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_PASSFAIL_COLUMN).CellTemplate.Style.Alignment = MiddleCenter
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_PASSFAIL_COLUMN).Width = 26

    ' insert image column for image column containing derivation of value when derived columns toggle is on
    Dim ImageColumn1 As New DataGridViewImageColumn()

    ImageColumn1.Name = PerfConstants.COL_DERIVATION
    ' Inserting at 1 after the pass/fail column at 0 pushes the bound columns to index 2 onward.
    Me.dgCalcVars.Columns.Insert(1, ImageColumn1)
    Me.dgCalcVars.Columns.Item(1).Name = PerfConstants.COL_DERIVATION_COLUMN

    Me.dgCalcVars.Columns.Item(PerfConstants.COL_DERIVATION_COLUMN).HeaderText = ""
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_DERIVATION_COLUMN).CellTemplate.Style.Alignment = MiddleCenter
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_DERIVATION_COLUMN).Width = 26

    ' CARS variable
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_CARSVARIABLE).HeaderText = PerfConstants.COL_CARSVARIABLE
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_CARSVARIABLE).CellTemplate.Style.Alignment = MiddleLeft
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_CARSVARIABLE).Width = 120


    ' equation min width 150
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_EQUATIONINFO).HeaderText = PerfConstants.COL_EQUATIONINFO
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_EQUATIONINFO).CellTemplate.Style.Alignment = MiddleLeft
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_EQUATIONINFO).MinimumWidth = 150
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_EQUATIONINFO).Width = 200

    ' CARS variable decimals
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_DECIMALS).HeaderText = PerfConstants.COL_DECIMALS
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_DECIMALS).CellTemplate.Style.Alignment = MiddleCenter
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_DECIMALS).Width = 60

    Me.dgCalcVars.Columns.Item(PerfConstants.COL_LINES1).HeaderText = PerfConstants.COL_LINES1
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_LINES1).CellTemplate.Style.Alignment = MiddleCenter
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_LINES1).Width = 50

    Me.dgCalcVars.Columns.Item(PerfConstants.COL_LINES2).HeaderText = PerfConstants.COL_LINES2
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_LINES2).CellTemplate.Style.Alignment = MiddleCenter
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_LINES2).Width = 40

    ' deltat
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_DELTAT).HeaderText = PerfConstants.COL_DELTAT
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_DELTAT).CellTemplate.Style.Alignment = MiddleCenter
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_DELTAT).Width = 50

    ' freeze variable
    Me.dgCalcVars.Columns.Remove(PerfConstants.COL_FREEZE)
    Dim dataGridViewCheckBoxColumn_FREEZE As New DataGridViewCheckBoxColumn()
    dataGridViewCheckBoxColumn_FREEZE.DataPropertyName = PerfConstants.COL_FREEZE
    dataGridViewCheckBoxColumn_FREEZE.Name = PerfConstants.COL_FREEZE
    dataGridViewCheckBoxColumn_FREEZE.HeaderText = PerfConstants.COL_FREEZE
    dataGridViewCheckBoxColumn_FREEZE.ReadOnly = False
    dataGridViewCheckBoxColumn_FREEZE.Width = 40
    dataGridViewCheckBoxColumn_FREEZE.CellTemplate.Style.Alignment = MiddleCenter

    dgCalcVars.Columns.Insert(dgCalcVars.Columns(PerfConstants.COL_DELTAT).Index + 1, dataGridViewCheckBoxColumn_FREEZE)

    Me.dgCalcVars.Columns.Item(PerfConstants.COL_LIST_ITEM).HeaderText = PerfConstants.COL_LIST_ITEM
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_LIST_ITEM).CellTemplate.Style.Alignment = MiddleLeft
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_LIST_ITEM).Width = 300

    Me.dgCalcVars.Columns.Item(PerfConstants.COL_CARSVARIABLE).ToolTipText = PerfConstants.RES_CARSVARIABLE
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_EQUATIONINFO).ToolTipText = PerfConstants.RES_EQUATIONINFO
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_DECIMALS).ToolTipText = PerfConstants.RES_DECIMALS
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_LINES1).ToolTipText = PerfConstants.RES_LINES
    Me.dgCalcVars.Columns.Item(PerfConstants.COL_FREEZE).ToolTipText = PerfConstants.RES_FREEZE

    Me.dgCalcVars.RowHeadersVisible = False
    Me.dgCalcVars.AllowUserToResizeColumns = True
    Me.dgCalcVars.AllowUserToResizeRows = False
    Me.dgCalcVars.AllowUserToDeleteRows = True
    Me.dgCalcVars.AllowUserToAddRows = False
    Me.dgCalcVars.SelectionMode = DataGridViewSelectionMode.CellSelect

    Me.dgCalcVars.AllowUserToOrderColumns = False

    ' This loop runs after every column is in place. It makes all but the two image columns
    ' read-only, including the freeze checkbox whose ReadOnly was set to False above, because the
    ' later assignment wins.
    For Each col As DataGridViewColumn In Me.dgCalcVars.Columns
      If col.Name <> PerfConstants.COL_PASSFAIL_COLUMN And col.Name <> PerfConstants.COL_DERIVATION_COLUMN Then

        col.ReadOnly = True
      End If

    Next
    Me.dgCalcVars.MultiSelect = False

  End Sub '' Initialize_CalculatedVariables_DataGridView

  ''' <summary>
  ''' Builds the manual-entry grid with the same two leading image columns as the calculated grid.
  ''' Its bound columns are variable, decimals, units, a hidden short name, the two line columns, an
  ''' integer line number and list item. Rows are ordered by the line number.
  ''' </summary>
  Private Sub Initialize_ManualEntryVariables_DataGridView()

    Dim iFirstScrollingRowIndex As Integer = Me.dgManualEntryVars.FirstDisplayedScrollingRowIndex

    '* Columns
    '*
    m_ManualEntryVars_DataTable = New DataTable(PerfConstants.MANUAL_ENTRY_VARS)

    Dim ManualVarsColumn As DataColumn
    ManualVarsColumn = m_ManualEntryVars_DataTable.Columns.Add(PerfConstants.COL_CARSVARIABLE, GetType(String))
    m_ManualEntryVars_DataTable.Columns.Add(PerfConstants.COL_DECIMALS, GetType(String))
    Dim DetailedColumn As DataColumn
    DetailedColumn = m_ManualEntryVars_DataTable.Columns.Add(PerfConstants.COL_UNITNAME, GetType(String))
    Dim InputRequiredColumn As DataColumn
    InputRequiredColumn = m_ManualEntryVars_DataTable.Columns.Add(PerfConstants.COL_SNAMEP, GetType(String))
    Dim ButtonUnits As DataColumn
    ButtonUnits = m_ManualEntryVars_DataTable.Columns.Add(PerfConstants.COL_LINES1, GetType(String))
    Dim ButtonLines2 As DataColumn
    ButtonLines2 = m_ManualEntryVars_DataTable.Columns.Add(PerfConstants.COL_LINES2, GetType(String))
    Dim ButtonNumber As DataColumn
    ' The line-number column is typed Integer, so sorting on it is numeric: 2 comes before 10,
    ' which a string column would not give.
    ButtonNumber = m_ManualEntryVars_DataTable.Columns.Add(PerfConstants.COL_NLINEP, GetType(Integer))
    Dim CommentsColumn As DataColumn
    CommentsColumn = m_ManualEntryVars_DataTable.Columns.Add(PerfConstants.COL_LIST_ITEM, GetType(String))

    '* set datasource of DatGridView Control
    '*
    Me.dgManualEntryVars.DataSource = m_ManualEntryVars_DataTable

    ' insert image column for image column containing pass/fail of the validation
    Dim ImageColumn0 As New DataGridViewImageColumn()

    ImageColumn0.Name = PerfConstants.COL_PASSFAIL
    Me.dgManualEntryVars.Columns.Insert(0, ImageColumn0)
    Me.dgManualEntryVars.Columns.Item(0).Name = PerfConstants.COL_PASSFAIL_COLUMN
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_PASSFAIL_COLUMN).HeaderText = ""
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_PASSFAIL_COLUMN).CellTemplate.Style.Alignment = MiddleCenter

    ' insert image column for image column containing derivation of value when derived columns toggle is on
    Dim ImageColumn1 As New DataGridViewImageColumn()

    ImageColumn1.Name = PerfConstants.COL_DERIVATION
    Me.dgManualEntryVars.Columns.Insert(1, ImageColumn1)
    Me.dgManualEntryVars.Columns.Item(1).Name = PerfConstants.COL_DERIVATION_COLUMN
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_DERIVATION_COLUMN).HeaderText = ""
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_DERIVATION_COLUMN).CellTemplate.Style.Alignment = MiddleCenter

    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_CARSVARIABLE).HeaderText = PerfConstants.COL_CARSVARIABLE
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_CARSVARIABLE).CellTemplate.Style.Alignment = MiddleLeft
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_DECIMALS).HeaderText = PerfConstants.COL_DECIMALS
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_DECIMALS).CellTemplate.Style.Alignment = MiddleCenter
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_UNITNAME).HeaderText = "Units*"
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_UNITNAME).CellTemplate.Style.Alignment = MiddleCenter
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_SNAMEP).HeaderText = PerfConstants.COL_SNAMEP
    ' The short-name column stays in the table for data access but is hidden in the grid.
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_SNAMEP).Visible = False
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_LINES1).HeaderText = PerfConstants.COL_LINES1
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_LINES1).CellTemplate.Style.Alignment = MiddleCenter
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_LINES2).HeaderText = PerfConstants.COL_LINES2
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_LINES2).CellTemplate.Style.Alignment = MiddleCenter
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_NLINEP).HeaderText = PerfConstants.COL_NLINEP
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_NLINEP).CellTemplate.Style.Alignment = MiddleCenter
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_LIST_ITEM).HeaderText = PerfConstants.COL_LIST_ITEM
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_LIST_ITEM).CellTemplate.Style.Alignment = MiddleLeft

    ' tooltip text
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_CARSVARIABLE).ToolTipText = PerfConstants.RES_CARSVARIABLE
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_DECIMALS).ToolTipText = PerfConstants.RES_DECIMALS
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_UNITNAME).ToolTipText = "Units*"
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_LINES1).ToolTipText = "Multi*"

    ' NotSortable only stops header-click sorting. The programmatic Sort below still orders the
    ' rows.
    For Each col As DataGridViewColumn In dgManualEntryVars.Columns
      col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
      col.SortMode = DataGridViewColumnSortMode.NotSortable
    Next

    ' sort programmatically


    Try
      ' Sorting the bound grid applies the order to the table's view, so rows added later show in
      ' ascending line-number order. Any failure is swallowed and leaves the grid unsorted.
      dgManualEntryVars.Sort(Me.dgManualEntryVars.Columns(PerfConstants.COL_NLINEP), ListSortDirection.Ascending)
    Catch ex As Exception
    End Try

    Me.dgManualEntryVars.RowHeadersVisible = False
    Me.dgManualEntryVars.AllowUserToResizeColumns = True
    Me.dgManualEntryVars.AllowUserToResizeRows = False
    Me.dgManualEntryVars.AllowUserToDeleteRows = True
    Me.dgManualEntryVars.AllowUserToAddRows = False
    Me.dgManualEntryVars.SelectionMode = DataGridViewSelectionMode.CellSelect

    Me.dgManualEntryVars.AllowUserToOrderColumns = False
    ' Read-only rule as in the calculated grid: only the two image columns stay editable.
    For Each col As DataGridViewColumn In Me.dgManualEntryVars.Columns
      col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
      If col.Name <> PerfConstants.COL_PASSFAIL_COLUMN And col.Name <> PerfConstants.COL_DERIVATION_COLUMN Then
        col.ReadOnly = True
      End If
    Next

    ' These overrides come after the loops that set every column to AllCells; placed earlier, they
    ' would be reset. List item fills the remaining width, and units keeps a fixed 120 pixels.
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_LIST_ITEM).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_UNITNAME).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
    Me.dgManualEntryVars.Columns.Item(PerfConstants.COL_UNITNAME).Width = 120
    Me.dgManualEntryVars.MultiSelect = False

  End Sub '' Initialize_ManualEntryVariables_DataGridView

  ''' <summary>
  ''' Builds the sail-inventory grid, turning the variable-type column into a combo box listing each
  ''' sail type's Name from SailTypeArray. The array must not be Nothing (UBound would throw). An
  ''' empty array gives a combo with no choices.
  ''' </summary>
  Private Sub InitializeSailInventoryDataGrid(SailTypeArray As PerformanceObjects.clSailType())

    m_SailInventory_DataTable = New DataTable(PerfConstants.SAIL_VARS)

    Dim VariableNameColumn As DataColumn
    VariableNameColumn = m_SailInventory_DataTable.Columns.Add(PerfConstants.COL_CARSVARIABLE, GetType(String))
    Dim VariableTypeColumn As DataColumn
    VariableTypeColumn = m_SailInventory_DataTable.Columns.Add(PerfConstants.COL_VARIABLE_TYPE, GetType(String))
    Dim VariableValueColumn As DataColumn
    VariableValueColumn = m_SailInventory_DataTable.Columns.Add(PerfConstants.COL_MULTICOLUMNNAME, GetType(String))
    Dim VariableUnitsColumn As DataColumn
    VariableUnitsColumn = m_SailInventory_DataTable.Columns.Add(PerfConstants.COL_UNITS, GetType(String))
    Dim VariableFormulaColumn As DataColumn
    VariableFormulaColumn = m_SailInventory_DataTable.Columns.Add(PerfConstants.COL_FORMULASTRING, GetType(String))

    '* set datasource of DatGridView Control
    '*
    Me.dgSailInventory.DataSource = m_SailInventory_DataTable

    '* Columns
    '*
    ' CARS Variable Name
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_CARSVARIABLE).HeaderText = PerfConstants.COL_CARSVARIABLE
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_CARSVARIABLE).CellTemplate.Style.Alignment = MiddleLeft
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_CARSVARIABLE).ReadOnly = True

    ' Variable TYpe
    Dim cc As New DataGridViewComboBoxColumn
    cc.DataPropertyName = PerfConstants.COL_VARIABLE_TYPE
    cc.AutoComplete = True
    cc.HeaderText = PerfConstants.COL_VARIABLE_TYPE
    cc.Name = "Variable Type"
    cc.Items.Clear()

    For i As Integer = 0 To UBound(SailTypeArray)
      cc.Items.Add(SailTypeArray(i).Name)
    Next

    cc.DataPropertyName = PerfConstants.COL_VARIABLE_TYPE
    ' The generated text column at index 1 is removed and the combo takes its place. It is then
    ' renamed from "Variable Type" to the column constant so the lookups below find it.
    dgSailInventory.Columns.Remove(PerfConstants.COL_VARIABLE_TYPE)
    dgSailInventory.Columns.Insert(1, cc)
    dgSailInventory.Columns(1).Name = PerfConstants.COL_VARIABLE_TYPE
    dgSailInventory.Columns.Item(PerfConstants.COL_VARIABLE_TYPE).ReadOnly = False

    ' Value
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_MULTICOLUMNNAME).HeaderText = "Value"
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_MULTICOLUMNNAME).CellTemplate.Style.Alignment = MiddleLeft
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_MULTICOLUMNNAME).ReadOnly = False

    ' Units
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_UNITS).HeaderText = PerfConstants.COL_UNITS
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_UNITS).ReadOnly = True

    Me.dgSailInventory.Columns.Item(PerfConstants.COL_FORMULASTRING).HeaderText = "Use"
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_FORMULASTRING).ReadOnly = True


    ' The derivation image column goes at index 5, after the five bound columns (variable 0, type
    ' 1, value 2, units 3, use 4), so it is last.
    Dim ibutton As New DataGridViewImageColumn()

    ibutton.Name = PerfConstants.COL_DERIVATION

    Me.dgSailInventory.Columns.Insert(5, ibutton)
    Me.dgSailInventory.Columns.Item(5).Name = PerfConstants.COL_DERIVATION_COLUMN
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_DERIVATION_COLUMN).HeaderText = ""
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_DERIVATION_COLUMN).CellTemplate.Style.Alignment = MiddleCenter

    For Each col As DataGridViewColumn In dgSailInventory.Columns

      col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

      col.SortMode = DataGridViewColumnSortMode.NotSortable
    Next

    ' The units column is shown, with autosize off and a 50-pixel width, only when the
    ' technical-problem flag is set. Its tooltip is likewise set only in that case.
    If (m_bUseTechnicalProblemField = True) Then


      Me.dgSailInventory.Columns.Item(PerfConstants.COL_UNITS).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
      Me.dgSailInventory.Columns.Item(PerfConstants.COL_UNITS).Width = 50
      Me.dgSailInventory.Columns.Item(PerfConstants.COL_UNITS).Visible = True
    Else
      Me.dgSailInventory.Columns.Item(PerfConstants.COL_UNITS).Visible = False
    End If

    ' The "Use" column's autosize is turned off after the loop above so its fixed 80-pixel width
    ' is kept. It is hidden unless results come from AFT.
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_FORMULASTRING).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_FORMULASTRING).Width = 80
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_FORMULASTRING).CellTemplate.Style.Alignment = MiddleCenter

    Me.dgSailInventory.Columns.Item(PerfConstants.COL_CARSVARIABLE).ToolTipText = "CARS Variable Name"
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_VARIABLE_TYPE).ToolTipText = PerfConstants.RES_VARIABLETYPE
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_MULTICOLUMNNAME).ToolTipText = PerfConstants.RES_SAILVALUE
    If (m_bUseTechnicalProblemField = True) Then
      Me.dgSailInventory.Columns.Item(PerfConstants.COL_UNITS).ToolTipText = PerfConstants.RES_TECHNICALPROBLEM
    End If
    Me.dgSailInventory.Columns.Item(PerfConstants.COL_FORMULASTRING).ToolTipText = PerfConstants.RES_USESAILVARIABLE
    If (m_bResultsAreFromAFT = False) Then
      Me.dgSailInventory.Columns.Item(PerfConstants.COL_FORMULASTRING).Visible = False
    End If

    Me.dgSailInventory.RowHeadersVisible = False
    Me.dgSailInventory.AllowUserToResizeColumns = True
    Me.dgSailInventory.AllowUserToResizeRows = False
    Me.dgSailInventory.AllowUserToDeleteRows = True
    Me.dgSailInventory.AllowUserToAddRows = False
    Me.dgSailInventory.SelectionMode = DataGridViewSelectionMode.CellSelect
    ' Unlike the other three grids, this one allows several cells to be selected at once.
    Me.dgSailInventory.MultiSelect = True

  End Sub '' InitializeSailInventoryDataGrid

#End Region


End Class
