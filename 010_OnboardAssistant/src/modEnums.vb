Imports CommonFilesPerf.PerformanceObjects

''' <summary>
''' Enumerations of this program.
''' </summary>
Public Module modEnums

    ''' <summary>
    ''' Event types as bits of an export mask (dlgSelectEventType); each bit is the value of the
    ''' EventTypeEnum member it describes, so a mask is tested against an event's type.
    ''' </summary>
    <Flags()>
    Public Enum Event_Description As Integer
        Starts_Stops_of_Day = EventTypeEnum.DayStart
        Sails_Up = EventTypeEnum.SailsUp
        Manual_Entry = EventTypeEnum.ManualEntry
        Beginning_of_Balance = EventTypeEnum.GoodBalance
        Technical_Problem = EventTypeEnum.TechnicalProblem
        Misc_Event = EventTypeEnum.MiscEvent
        Took_Video_or_Photo = EventTypeEnum.PhotoEvent
        Start_Lowering_Rod = EventTypeEnum.DayStop
        Start_of_race_OR_Round_the_Island = EventTypeEnum.RaceStartGun
        Start_Line_Gun = EventTypeEnum.RaceFinish
        Course_Selection = EventTypeEnum.RaceMark
        Balance_Reported = EventTypeEnum.BadBalance
        Other_System_Testing = EventTypeEnum.StartTesting
        Project20x_Testing = EventTypeEnum.StopTesting
    End Enum

    ''' <summary>
    ''' What to do with an events file that already exists (dlgExistingEventFile).
    ''' </summary>
    Public Enum ActionEnum As Integer
        CarryOn = 0
        StartNew = 1
        Overwrite = 2
    End Enum

End Module
