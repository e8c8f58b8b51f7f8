Namespace PerformanceObjects
''' <summary>
''' CreatePhaseTypeEnum - indicates what is the object of the performance phase.
''' This dictates whether the cloud of points must be duplicated to create display points
''' </summary>
''' <remarks></remarks>
Public Enum CreatePhaseTypeEnum As Integer
    ''' <summary>
    ''' Values run 0 to 5 and overlap as sums (NormedPhases plus PortStbdPhases equals Antiphase),
    ''' so use one value at a time, never combined.
    ''' </summary>
    SinglePhase = 0         ' Display all points regardless of Port or Stbd phaseName
    NormedPhases = 1        ' Create the +-90, 180 phases, based on FromTS to FromTSto
    PortStbdPhases = 2      ' Omit points on wrong side of boat
    Antiphase = 3           ' Like PortStbd, but NOT the same set of points
    SailsUp = 4
    LegPhases = 5
End Enum
End Namespace
