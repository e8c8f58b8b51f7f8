Namespace CrossoverChartUC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObservationForm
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpDateTime = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.numTWS = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numTWA = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lvImages = New System.Windows.Forms.ListView()
        Me.picIcon = New System.Windows.Forms.PictureBox()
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
        'Comments, date, position (TWS, TWA) and the note's image
        '
        Me.Label1.Text = "Comments"
        Me.Label3.Text = "Date"
        Me.Label4.Text = "TWS"
        Me.Label5.Text = "TWA"
        Me.Label6.Text = "Image"
        Dim labels() As System.Windows.Forms.Label = {Me.Label1, Me.Label3, Me.Label4, Me.Label5, Me.Label6}
        Dim tops() As Integer = {12, 92, 122, 152, 182}
        For i As Integer = 0 To 4
            labels(i).Location = New System.Drawing.Point(12, tops(i) + 2)
            labels(i).AutoSize = True
        Next
        Me.txtComments.Multiline = True
        Me.txtComments.Location = New System.Drawing.Point(90, 12)
        Me.txtComments.Size = New System.Drawing.Size(260, 70)
        Me.dtpDateTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateTime.CustomFormat = "yyyy-MM-dd HH:mm"
        Me.dtpDateTime.Location = New System.Drawing.Point(90, 92)
        Me.dtpDateTime.Size = New System.Drawing.Size(150, 20)
        Me.numTWS.DecimalPlaces = 1
        Me.numTWS.Maximum = 80
        Me.numTWS.Location = New System.Drawing.Point(90, 122)
        Me.numTWA.DecimalPlaces = 1
        Me.numTWA.Maximum = 360
        Me.numTWA.Location = New System.Drawing.Point(90, 152)
        Me.lvImages.View = System.Windows.Forms.View.LargeIcon
        Me.lvImages.MultiSelect = False
        Me.lvImages.Location = New System.Drawing.Point(90, 182)
        Me.lvImages.Size = New System.Drawing.Size(220, 80)
        Me.picIcon.Location = New System.Drawing.Point(320, 182)
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtComments, Me.Label3, Me.dtpDateTime, Me.Label4, Me.numTWS,
            Me.Label5, Me.numTWA, Me.Label6, Me.lvImages, Me.picIcon})
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(212, 279)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.ClientSize = New System.Drawing.Size(370, 320)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Note"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lvImages As System.Windows.Forms.ListView
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtpDateTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numTWS As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTWA As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents picIcon As PictureBox
    Friend WithEvents Label6 As Label
End Class
End Namespace
