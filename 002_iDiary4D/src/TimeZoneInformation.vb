''' <summary>
''' A time zone of the system list, read from System.TimeZoneInfo. Bias and StandardBias are
''' minutes in the Windows sense (UTC = local time + bias), so -480 is UTC+8. ToString is the
''' display name the menus show and GPSHistory.TimeZoneName stores; StandardName is the zone's
''' id, the key GPSHistory.TZStdName stores. Both are unique in the list.
''' </summary>
Public Class TimeZoneInformation
    Private m_Zone As TimeZoneInfo

    Public Sub New(ByVal zone As TimeZoneInfo)
        m_Zone = zone
    End Sub

    Public Shared ReadOnly Property CurrentTimeZone() As TimeZoneInformation
        Get
            Return New TimeZoneInformation(TimeZoneInfo.Local)
        End Get
    End Property

    Public Shared Function EnumZones() As TimeZoneInformation()
        Return TimeZoneInfo.GetSystemTimeZones().Select(Function(z) New TimeZoneInformation(z)).ToArray()
    End Function

    Public ReadOnly Property Bias() As Integer
        Get
            Return -CInt(m_Zone.BaseUtcOffset.TotalMinutes)
        End Get
    End Property

    ''' <summary>
    ''' The bias in standard time; no zone of the list has a standard time apart from its base.
    ''' </summary>
    Public ReadOnly Property StandardBias() As Integer
        Get
            Return Bias
        End Get
    End Property

    Public ReadOnly Property StandardName() As String
        Get
            Return m_Zone.Id
        End Get
    End Property

    Public Function ToUniversalTime(ByVal localTime As Date) As Date
        localTime = Date.SpecifyKind(localTime, DateTimeKind.Unspecified)
        Return Date.SpecifyKind(localTime.Subtract(m_Zone.GetUtcOffset(localTime)), DateTimeKind.Utc)
    End Function

    Public Function FromUniversalTime(ByVal utc As Date) As Date
        Return TimeZoneInfo.ConvertTimeFromUtc(Date.SpecifyKind(utc, DateTimeKind.Utc), m_Zone)
    End Function

    Public Overrides Function ToString() As String
        Dim offset As TimeSpan = m_Zone.BaseUtcOffset
        Return "(UTC" & If(offset < TimeSpan.Zero, "-", "+") & offset.ToString("hh\:mm") & ") " & m_Zone.Id
    End Function
End Class

''' <summary>
''' Sorts zones from west to east, and by name within one offset.
''' </summary>
Public Class TimeZoneComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim a As TimeZoneInformation = x, b As TimeZoneInformation = y
        Dim result As Integer = b.Bias.CompareTo(a.Bias)
        If result = 0 Then result = String.Compare(a.ToString, b.ToString, StringComparison.Ordinal)
        Return result
    End Function
End Class
