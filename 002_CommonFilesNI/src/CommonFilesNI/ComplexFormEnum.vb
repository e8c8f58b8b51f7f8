' Enumerates the two forms of a complex number: rectangular and polar.
Namespace CommonFilesNI


	Public Enum ComplexFormEnum
		Rectangular
		Polar
	End Enum

End Namespace
