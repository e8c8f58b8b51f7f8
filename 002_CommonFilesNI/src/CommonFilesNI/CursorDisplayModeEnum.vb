Namespace CommonFilesNI
''' <summary>
''' Members have explicit values; keep existing numbers when adding new ones.
''' </summary>
Public Enum CursorDisplayModeEnum
    None = 0
    Image = 1
    Label = 2
    Both = 3
    LabelOnMouseOver = 4
    Image_LabelOnMouseOver = 5
    Label_ImageOnMouseOver = 6
    Image_Image2OnMouseOver = 7
    Image2 = 8
    Image_BothOnMouseOver = 9
    ' The names the crossover chart (006) uses, each given the mode it describes.
    DisplayLabelOnHover = LabelOnMouseOver
    AlwaysShowingDraggable = Image_LabelOnMouseOver
    ShowingIfDragging = Both
    NotMovableNotTagSensitive = Label
End Enum
End Namespace
