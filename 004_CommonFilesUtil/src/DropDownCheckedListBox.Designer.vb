<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DropDownCheckedListBox
    Inherits System.Windows.Forms.UserControl


    'in der UserControl überschriebene Dispose-Methode zum Bereinigen der Komponentenliste.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DropDownCheckedListBox))
        Me.chkListBox = New System.Windows.Forms.CheckedListBox()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.btnDropdown = New System.Windows.Forms.Button()
        Me.imlImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'chkListBox
        '
        Me.chkListBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.chkListBox.CheckOnClick = True
        Me.chkListBox.Location = New System.Drawing.Point(0, 21)
        Me.chkListBox.Name = "chkListBox"
        Me.chkListBox.Size = New System.Drawing.Size(120, 17)
        Me.chkListBox.TabIndex = 4
        '
        'txtText
        '
        Me.txtText.BackColor = System.Drawing.SystemColors.Window
        Me.txtText.Location = New System.Drawing.Point(0, 0)
        Me.txtText.Name = "txtText"
        Me.txtText.ReadOnly = True
        Me.txtText.Size = New System.Drawing.Size(116, 20)
        Me.txtText.TabIndex = 5
        Me.txtText.Text = "[Select ...]"
        '
        'btnDropdown
        '
        Me.btnDropdown.BackColor = System.Drawing.SystemColors.Control
        Me.btnDropdown.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.btnDropdown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDropdown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDropdown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDropdown.Location = New System.Drawing.Point(105, 0)
        Me.btnDropdown.Name = "btnDropdown"
        Me.btnDropdown.Size = New System.Drawing.Size(16, 20)
        Me.btnDropdown.TabIndex = 7
        Me.btnDropdown.TabStop = False
        Me.btnDropdown.UseVisualStyleBackColor = False
        '
        'imlImageList
        '
        Me.imlImageList.ImageStream = CType(resources.GetObject("imlImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.imlImageList.Images.SetKeyName(0, "DownArrow.ico")
        Me.imlImageList.Images.SetKeyName(1, "UpArrow.ico")
        '
        'DropDownCheckedListBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnDropdown)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.chkListBox)
        Me.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Name = "DropDownCheckedListBox"
        Me.Size = New System.Drawing.Size(119, 47)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents txtText As System.Windows.Forms.TextBox

    Public WithEvents chkListBox As System.Windows.Forms.CheckedListBox

    Friend WithEvents btnDropdown As System.Windows.Forms.Button
    Friend WithEvents imlImageList As System.Windows.Forms.ImageList
End Class
