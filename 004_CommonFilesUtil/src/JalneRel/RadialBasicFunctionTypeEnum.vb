' Names five radial basis function kinds, valued zero to four.
Namespace JalneRel
    Public Enum RadialBasicFunctionTypeEnum
        ThinPlate
        MultiQuadratic
        Gaussian
        Biharmonic3D
        Triharmonic3D
    End Enum
End Namespace
