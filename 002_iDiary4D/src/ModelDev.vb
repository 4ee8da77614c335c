' Holds GPS log records and walks them as a track. PLRS_LogData carries one fix with its position,
' times, satellite count and a Signal string whose letters decide validity. PLRS_TrackData wraps a
' list of these records and keeps its own LogCount next to the list. It scans the list from either
' end for the first or last record with a system time or a usable fix, and sums the seconds spent
' in runs of rejected records. TrackDataIterator reads a PLRS_TrackData through its default Item
' property, so an out-of-range position comes back as Nothing instead of raising.
Imports System.Data.SQLite
Imports System.Data.OleDb

''' <summary>
''' An abstract cursor contract whose members return untyped Object, so one iterator shape can serve
''' any collection.
''' </summary>
Public MustInherit Class PLRS_Iterator
    Public MustOverride Function First() As Object
    Public MustOverride Function Forward() As Object
    Public MustOverride Function IsDone() As Boolean
    Public MustOverride Function CurrentItem() As Object
End Class

''' <summary>
''' One GPS log record; a DateTime that was never set has Ticks 0, which the scans in PLRS_TrackData
''' treat as absent.
''' </summary>
Public Class PLRS_LogData
    Public longitude As Double = 0
    Public latitude As Double = 0
    Public GPST As DateTime
    Public Speed As Double = 0.0
    Public Direction As Double = 0.0
    Public SatelliteQuantity As Integer = 0
    Public SystemTime As DateTime
    Public CorrectionTime As DateTime
    Public TimeDifferent As Integer = 0
    Public Signal As String = ""
    Public Altitude As Double = 0
    Public ReadOnly Property Flag As String
        Get
            ' An L in either case anywhere in Signal yields "L"; otherwise the result is an empty
            ' string.
            Return IIf(Signal.ToLower.Contains("l"), "L", "")
        End Get
    End Property

    Public ReadOnly Property Invalid As Boolean
        Get
            ' Or does not short-circuit, so both tests run; 3 satellites or a longitude of exactly
            ' 0 makes the record invalid, while 5 satellites at longitude 105.8 does not.
            Return IIf(SatelliteQuantity < 4 Or longitude = 0, True, False)
        End Get
    End Property

    ''' <summary>
    ''' Letter precedence matters: p, s, e or x make the record valid even if a, b, c, d or f also
    ''' appear, so "pa" is valid and "a" is not; a Signal with none of these letters fails only when
    ''' GPST is unset.
    ''' </summary>
    Public Function isValid() As Boolean
        Dim templist = Signal.ToLower
        If templist.Contains("p") Or templist.Contains("s") Or templist.Contains("e") Or templist.Contains("x") Then
            Return True
        ElseIf templist.Contains("a") Or templist.Contains("b") Or templist.Contains("c") _
               Or templist.Contains("d") Or templist.Contains("f") Or GPST.Ticks = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    Public IgnoreCount As Double = 0

    Public recCycle As Double = 0
    Public RecStatus As String = ""
    Public WriteToDb As Boolean = False
    Public Tag As String = ""
End Class

Public Class PLRS_TrackData
    ''' <summary>
    ''' LogCount mirrors the list size; SetLogDataList and AddLogData keep it in step, and the index
    ''' checks and scans rely on it.
    ''' </summary>
    Private LogDataList As New List(Of PLRS_LogData)
    Private LogCount As Integer = 0
    Private CurrentPos As Integer = 0

    Public Sub New()

    End Sub
    Public Sub New(ByVal alist As List(Of PLRS_LogData))
        If alist IsNot Nothing Then
            SetLogDataList(alist)
        End If
    End Sub

    ''' <summary>
    ''' The caller's list object is adopted rather than copied, and LogCount is taken from its size
    ''' at this moment.
    ''' </summary>
    Public Sub SetLogDataList(aList As List(Of PLRS_LogData))
        LogDataList = aList
        LogCount = aList.Count
        CurrentPos = 0
    End Sub

    Public Sub AddLogData(ByVal logdata As PLRS_LogData)
        LogDataList.Add(logdata)
        LogCount += 1
    End Sub

    ''' <summary>
    ''' Reads return Nothing for an empty list or any index the list rejects; writes go straight to
    ''' the list and raise on a bad index.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As Object
        Get
            If LogDataList.Count = 0 Then
                Return Nothing
            Else
                Try
                    Return LogDataList(index)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If

        End Get
        Set(ByVal value As Object)
            LogDataList(index) = value
        End Set
    End Property
    Public ReadOnly Property Count As Integer
        Get
            Return LogCount
        End Get
    End Property

    ''' <summary>
    ''' CurrentPos is set only by SetLogDataList, always to 0, so this returns the first record.
    ''' </summary>
    Public Function GetCurrentLogData() As PLRS_LogData
        Return LogDataList(CurrentPos)
    End Function

    Public Function GetLogData(ByVal i As Integer) As PLRS_LogData
        If i >= 0 And i < LogCount Then
            Return LogDataList(i)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing unless the whole range fits inside LogCount; with 10 records, index 8 with
    ''' count 2 is accepted and count 3 is not.
    ''' </summary>
    Public Function SubLogDataList(ByVal _index As Integer, ByVal _count As Integer) As List(Of PLRS_LogData)
        If _index >= 0 And _index < LogCount And _index + _count <= LogCount Then
            Return LogDataList.GetRange(_index, _count)
        End If
        Return Nothing
    End Function

    Public Function FirstSystemLog() As PLRS_LogData
        For i As Integer = 0 To LogCount - 1

            If LogDataList(i).SystemTime.Ticks <> 0 Then
                Return LogDataList(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The same test as FirstSystemLog, applied while scanning from the end.
    ''' </summary>
    Public Function LastSystemLog() As PLRS_LogData
        For i As Integer = LogCount - 1 To 0 Step -1

            If LogDataList(i).SystemTime.Ticks <> 0 Then
                Return LogDataList(i)
            End If
        Next
        Return Nothing
    End Function

    Public Function FirstValidLogData() As PLRS_LogData  ' tìm vị trí lọg có giá trị đầu tiên, không kể satelite (N), không chấp nhận (A)giá trị toạ độ 0 0
        For i As Integer = 0 To LogCount - 1 Step 1
            ' And binds tighter than Or, so a Signal containing L is accepted on its own, skipping
            ' the validity, satellite and correction-time tests, and the inner check then accepts
            ' it even with longitude 0.
            If LogDataList(i).isValid() And Not LogDataList(i).Signal.ToLower.Contains("a") And Not LogDataList(i).Signal.ToLower.Contains("d") And Not LogDataList(i).Signal.ToLower.Contains("f") And
               LogDataList(i).CorrectionTime.Ticks <> 0 And Not LogDataList(i).Invalid And
                Not IsDBNull(LogDataList(i).longitude) And LogDataList(i).longitude <> 0 Or LogDataList(i).Signal.ToUpper.Contains("L") Then
                If (LogDataList(i).longitude <> 0 Or LogDataList(i).Signal.ToUpper.Contains("L")) Then
                    Return LogDataList(i)
                End If
            End If
        Next
        Return Nothing
    End Function

    Public Function LastValidLogData() As PLRS_LogData ' tìm vị trí lọg có giá trị cuối cùng, không kể satelite (N)
        For i As Integer = LogCount - 1 To 0 Step -1
            ' The same precedence applies: either all validity tests hold or Signal contains L;
            ' unlike FirstValidLogData, an f in Signal is not rejected here.
            If LogDataList(i).isValid() And Not LogDataList(i).Signal.ToLower.Contains("a") And Not LogDataList(i).Signal.ToLower.Contains("d") And
                 (LogDataList(i).CorrectionTime.Ticks <> 0 And Not LogDataList(i).Invalid) Or LogDataList(i).Signal.ToUpper.Contains("L") Then
                Return LogDataList(i)
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Indexes directly, so an empty track raises instead of returning Nothing as GetLogData does.
    ''' </summary>
    Public Function FirstLogData() As PLRS_LogData
        Return LogDataList(0)
    End Function


    Public Function LastLogData() As PLRS_LogData
        Return LogDataList(LogCount - 1)
    End Function

    ''' <summary>
    ''' A run of records failing isValid is measured from the last valid record before it to the
    ''' last failing record in it, and the seconds are added when the next valid record arrives. For
    ''' example, valid at 10:00:00, failing at 10:00:05 and 10:00:09, then valid at 10:00:10 adds 9
    ''' seconds. A run still open at the end of the list is not counted.
    ''' </summary>
    Public Function GetErrorSecond() As Integer
        Dim errsec As Integer = 0
        Dim lastlog As PLRS_LogData
        Dim beginlog As PLRS_LogData = Nothing
        lastlog = Nothing
        For i As Integer = 0 To LogCount - 1 Step 1
            If LogDataList(i).isValid() Then
                If lastlog IsNot Nothing And beginlog IsNot Nothing Then
                    If lastlog.SystemTime > beginlog.SystemTime Then
                        errsec += lastlog.SystemTime.Subtract(beginlog.SystemTime).TotalSeconds
                    End If
                End If
                beginlog = LogDataList(i)
            Else
                lastlog = LogDataList(i)
            End If
        Next
        Return errsec
    End Function




    ''' <summary>
    ''' Uses the same accumulation, but a gap record is one that is Invalid yet passes isValid; any
    ''' other record closes the gap.
    ''' </summary>
    Public Function GetSatelliteErrorSecond() As Integer
        Dim lastlog, beginlog As PLRS_LogData
        Dim errsec As Integer = 0
        beginlog = Nothing
        lastlog = Nothing
        For i As Integer = 0 To LogCount - 1 Step 1
            If Not LogDataList(i).Invalid Or Not LogDataList(i).isValid() Then
                If lastlog IsNot Nothing And beginlog IsNot Nothing Then
                    If lastlog.SystemTime > beginlog.SystemTime Then
                        errsec += lastlog.SystemTime.Subtract(beginlog.SystemTime).TotalSeconds
                    End If
                End If
                beginlog = LogDataList(i)
            Else
                lastlog = LogDataList(i)
            End If
        Next
        Return errsec
    End Function
End Class

Public Class TrackDataIterator
    Inherits PLRS_Iterator
    Private trackdata As New PLRS_TrackData
    ''' <summary>
    ''' current starts at 0, so CurrentItem before any Forward call returns the first record.
    ''' </summary>
    Public current As Integer = 0

    Public Sub New(ByVal _trackdata As PLRS_TrackData)
        trackdata = _trackdata
    End Sub

    ''' <summary>
    ''' Returns record 0, or Nothing for an empty track, without moving current.
    ''' </summary>
    Public Overrides Function First() As Object
        Return IIf(trackdata.Count > 0, trackdata(0), Nothing)
    End Function

    Public Overrides Function Forward() As Object
        Dim temp As Object = Nothing
        ' On the last record this returns Nothing and moves current past the end.
        If current < trackdata.Count Then
            current += 1
            temp = trackdata(current)
        End If
        Return temp
    End Function

    Public Overrides Function IsDone() As Boolean
        ' Becomes True only after Forward has stepped from the last record to Count; on an empty
        ' track it is True at once.
        Return IIf(current >= trackdata.Count, True, False)

    End Function

    Public Overrides Function CurrentItem() As Object
        ' IIf evaluates both branches, so trackdata(current) is read even for an empty track,
        ' where the Item getter returns Nothing.
        Return IIf(trackdata.Count > 0, trackdata(current), Nothing)
    End Function
    ''' <summary>
    ''' Exposes the Integer cursor and the track count as Decimal values.
    ''' </summary>
    Public ReadOnly Property CurrentIndex As Decimal
        Get
            Return current
        End Get
    End Property
    Public ReadOnly Property Count As Decimal
        Get
            Return trackdata.Count
        End Get
    End Property
End Class
