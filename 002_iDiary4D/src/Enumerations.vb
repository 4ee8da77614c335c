Public Module Enumerations
    ''' <summary>
    ''' Values of intTimeZoneType: 0 shows times in this computer's zone (dblLocalTimeZone),
    ''' 1 in each track's own zone.
    ''' </summary>
    Public Enum TimeZoneType
        Auto = 0
        LocalTime = 0
    End Enum
End Module
