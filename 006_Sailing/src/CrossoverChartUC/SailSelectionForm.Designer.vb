Namespace CrossoverChartUC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SailSelectionForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lsbMain = New System.Windows.Forms.ListBox()
        Me.lsbJib = New System.Windows.Forms.ListBox()
        Me.lsbKite = New System.Windows.Forms.ListBox()
        Me.lsbSailConfig = New System.Windows.Forms.ListBox()
        Me.lsbDaggerboard = New System.Windows.Forms.ListBox()
        Me.lsbBallast = New System.Windows.Forms.ListBox()
        Me.lsbFoil = New System.Windows.Forms.ListBox()
        Me.lsbKeel = New System.Windows.Forms.ListBox()
        Me.lsbOther = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnUnselectAll = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.OK_Button.Text = "OK"
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.SuspendLayout()
        '
        'One list per sail or configuration kind, side by side, each allowing several choices
        '
        Dim labels() As System.Windows.Forms.Label = {Me.Label1, Me.Label2, Me.Label3, Me.Label4, Me.Label5, Me.Label6, Me.Label7, Me.Label8, Me.Label9}
        Dim lists() As System.Windows.Forms.ListBox = {Me.lsbMain, Me.lsbJib, Me.lsbKite, Me.lsbSailConfig, Me.lsbDaggerboard, Me.lsbBallast,
            Me.lsbFoil, Me.lsbKeel, Me.lsbOther}
        Dim captions() As String = {"Main", "Jib", "Kite", "Sail config", "Daggerboard", "Ballast", "Foil", "Keel", "Other"}
        For i As Integer = 0 To 8
            labels(i).Text = captions(i)
            labels(i).Location = New System.Drawing.Point(i * 105, 0)
            labels(i).AutoSize = True
            lists(i).Location = New System.Drawing.Point(i * 105, 18)
            lists(i).Size = New System.Drawing.Size(100, 200)
            lists(i).SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
            Me.Panel1.Controls.Add(labels(i))
            Me.Panel1.Controls.Add(lists(i))
        Next
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Size = New System.Drawing.Size(945, 220)
        Me.btnUnselectAll.Text = "Unselect all"
        Me.btnUnselectAll.Location = New System.Drawing.Point(12, 245)
        Me.btnUnselectAll.AutoSize = True
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1, Me.btnUnselectAll})
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(812, 244)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.ClientSize = New System.Drawing.Size(970, 285)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sails"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lsbMain As System.Windows.Forms.ListBox
    Friend WithEvents lsbJib As System.Windows.Forms.ListBox
    Friend WithEvents lsbKite As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnUnselectAll As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lsbSailConfig As System.Windows.Forms.ListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lsbDaggerboard As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lsbBallast As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lsbFoil As System.Windows.Forms.ListBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lsbOther As System.Windows.Forms.ListBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lsbKeel As System.Windows.Forms.ListBox
End Class
End Namespace
