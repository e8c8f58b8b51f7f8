''' <summary>
''' The pasted polar data dialog under the name the crossover chart opens it by for VPP polar
''' text: Data holds the text as pasted.
''' </summary>
Public Class dlgPolarFromVPP
    Inherits dlgGetORCPolarDataFromWeb
End Class
