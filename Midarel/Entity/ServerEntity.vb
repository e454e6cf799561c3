' Describes one networked server device: its address, prohibited communication times, backup and
' download schedules, notice thresholds, firmware details and a free-form parameter bag. The
' _prohibitedTime array is shared state. IsProhibitedTime and SetDefaultSchedule walk it by index
' against comma-separated "before-after" minute pairs, DailyReport reads slot 1 and UpdateTime
' joins slots 2 onward. The Runnable checks pick one of three ScheduleEntity slots by Scheduling
' kind. The Notifiable checks compare the last run time with thresholds that SetNoticeSetting
' loads; until it runs those thresholds stay 0.
Imports System.Net.NetworkInformation
Imports System.Threading
Imports System.Xml.Serialization

Imports Midarel.Components

Imports PSC.Framework

Imports PSC.Framework.Net

Namespace Entity
    ''' <summary>
    ''' Name and Address satisfy INetDevice; every other member is specific to this class.
    ''' </summary>
    Public Class ServerEntity
        Inherits AbstractEntity

        Implements INetDevice

#Region "Field"

        Private _name As String
        Private _address As String
        Private _netmask As String
        Private _gateway As String

        ''' <summary>
        ''' Five fixed slots: slot 0 starts at midnight, slot 1 is returned as DailyReport and slots
        ''' 2 to 4 make up UpdateTime. Empty slots are skipped by IsProhibitedTime and
        ''' SetDefaultSchedule, whose parameter lists match these slots by position.
        ''' </summary>
        Private _prohibitedTime() As String = {"00:00", "", "", "", ""} '禁止通信的时间
        Private _monthlyReport As String '月报时间

        '备份 2009/02/11
        Private _autoBackup As Boolean = True
        Private _backupScheduling As Scheduling = Scheduling.Daily
        ''' <summary>
        ''' IsRunnable reads slot 0 for Daily, slot 1 for Weekly and slot 2 for Monthly.
        ''' SetDefaultSchedule treats the slot index as a Scheduling value, so the order of these
        ''' three entries matters.
        ''' </summary>
        Private _backupSchedule() As ScheduleEntity = {New ScheduleEntity(), _
                                                       New ScheduleEntity(0), _
                                                       New ScheduleEntity(31)}
        '下载 2009/02/11
        Private _autoDownload As Boolean = False
        Private _downloadScheduling As Scheduling = Scheduling.Daily
        ''' <summary>
        ''' Same three-slot layout as _backupSchedule. It holds its own instances, so editing one
        ''' schedule never changes the other.
        ''' </summary>
        Private _downloadSchedule() As ScheduleEntity = {New ScheduleEntity(), _
                                                         New ScheduleEntity(0), _
                                                         New ScheduleEntity(31)}

        '服务器 2009/02/11
        Private _specifiedDirectory As Boolean = False '指定了目录
        Private _backupDirectory As String = String.Empty '备份文件目录
        Private _downloadDirectory As String = String.Empty '下载文件目录
        Private _restoreDirectory As String = String.Empty '恢复目录
        Private _outputDirectory As String = String.Empty '输出目录

        ''' <summary>
        ''' Until assigned, these Date fields hold Date.MinValue. IsNotifiable then sees a very old
        ''' last run and reports a notice as due unless the threshold is enormous.
        ''' </summary>
        Private _latestBackupTime As Date '上次备份时间
        Private _latestBackupSize As Long '上次备份的Size
        Private _latestDownloadTime As Date '上次下载时间
        Private _latestDownloadSize As Long '上次下载的Size

        '模块类型
        Private _operation As Integer
        Private _truncateGroup As Integer

        Private _systemType As SystemTypes
        Private _serverType As ServerTypes
        Private _guid As String

        '通知设定
        Private _noticeDays As Integer
        Private _noticeWeek As Integer
        Private _noticeMonth As Integer

        Private _version As String = String.Empty
        Private _release As Date
        Private _isAuto As Boolean = False '是否自动登录
        Private _isRunning As Boolean = False '是否在正要列队

        Private _state As Object

        ''' <summary>
        ''' Created with the instance, so GetParameter and SetParameter never see a null dictionary.
        ''' Keys use the default case-sensitive string comparer.
        ''' </summary>
        Private _parameter As New Dictionary(Of String, Object)

        'Manual Event,可根据此ManualEvent来控制线程
        Private _manualEvent As ManualResetEvent
#End Region

#Region "Property"

        Public Property Name() As String Implements INetDevice.Name
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                Me._name = value
            End Set
        End Property

        Public Property Address() As String Implements INetDevice.Address
            Get
                Return Me._address
            End Get
            Set(ByVal value As String)
                Me._address = value
            End Set
        End Property

        Public Property Netmask() As String
            Get
                Return Me._netmask
            End Get
            Set(ByVal value As String)
                Me._netmask = value
            End Set
        End Property

        Public Property Gateway() As String
            Get
                Return Me._gateway
            End Get
            Set(ByVal value As String)
                Me._gateway = value
            End Set
        End Property

        ''' <summary>
        ''' Slot 1 of _prohibitedTime, read live. If ProhibitedTime is replaced by an array with
        ''' fewer than two elements, this getter throws IndexOutOfRangeException.
        ''' </summary>
        Public ReadOnly Property DailyReport() As String
            Get
                Return Me._prohibitedTime(1)
            End Get
        End Property

        Public Property MonthlyReport() As String
            Get
                Return Me._monthlyReport
            End Get
            Set(ByVal value As String)
                Me._monthlyReport = value
            End Set
        End Property

        '更新数据时间
        Public ReadOnly Property UpdateTime() As String
            Get
                ' Joins the non-empty slots from index 2 on. Example: {"00:00", "12:00", "06:00",
                ' "", "18:30"} gives "06:00,18:30"; with no such slots the result is an empty
                ' string.
                Dim list As New List(Of String)
                For i As Integer = 2 To Me._prohibitedTime.Length - 1
                    If Not String.IsNullOrEmpty(Me._prohibitedTime(i)) Then
                        list.Add(Me._prohibitedTime(i))
                    End If
                Next

                Return String.Join(",", list.ToArray)
            End Get
        End Property

        ''' <summary>
        ''' Getter and setter hand out and keep the array reference itself, so a caller editing the
        ''' returned array changes this entity's prohibited times directly.
        ''' </summary>
        Public Property ProhibitedTime() As String()
            Get
                Return Me._prohibitedTime
            End Get
            Set(ByVal value As String())
                Me._prohibitedTime = value
            End Set
        End Property

        Public Property AutoBackup() As Boolean
            Get
                Return Me._autoBackup
            End Get
            Set(ByVal value As Boolean)
                Me._autoBackup = value
            End Set
        End Property

        Public Property BackupScheduling() As Scheduling
            Get
                Return Me._backupScheduling
            End Get
            Set(ByVal value As Scheduling)
                Me._backupScheduling = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the live array; SetDefaultSchedule edits these same ScheduleEntity objects in
        ''' place.
        ''' </summary>
        Public Property BackupSchedule() As ScheduleEntity()
            Get
                Return Me._backupSchedule
            End Get
            Set(ByVal value As ScheduleEntity())
                Me._backupSchedule = value
            End Set
        End Property

        Public Property AutoDownload() As Boolean
            Get
                Return Me._autoDownload
            End Get
            Set(ByVal value As Boolean)
                Me._autoDownload = value
            End Set
        End Property

        Public Property DownloadScheduling() As Scheduling
            Get
                Return Me._downloadScheduling
            End Get
            Set(ByVal value As Scheduling)
                Me._downloadScheduling = value
            End Set
        End Property

        Public Property DownloadSchedule() As ScheduleEntity()
            Get
                Return Me._downloadSchedule
            End Get
            Set(ByVal value As ScheduleEntity())
                Me._downloadSchedule = value
            End Set
        End Property

        Public Property SpecifiedDirectory() As Boolean
            Get
                Return Me._specifiedDirectory
            End Get
            Set(ByVal value As Boolean)
                Me._specifiedDirectory = value
            End Set
        End Property

        Public Property BackupDirectory() As String
            Get
                Return Me._backupDirectory
            End Get
            Set(ByVal value As String)
                Me._backupDirectory = value
            End Set
        End Property

        Public Property DownloadDirectory() As String
            Get
                Return Me._downloadDirectory
            End Get
            Set(ByVal value As String)
                Me._downloadDirectory = value
            End Set
        End Property

        'Restore Folder
        Public Property RestoreDirectory() As String
            Get
                Return Me._restoreDirectory
            End Get
            Set(ByVal value As String)
                Me._restoreDirectory = value
            End Set
        End Property

        'Quick Output Folder
        Public Property OutputDirectory() As String
            Get
                Return Me._outputDirectory
            End Get
            Set(ByVal value As String)
                Me._outputDirectory = value
            End Set
        End Property

        Public Property LatestBackupTime() As Date
            Get
                Return Me._latestBackupTime
            End Get
            Set(ByVal value As Date)
                Me._latestBackupTime = value
            End Set
        End Property

        Public Property LatestBackupSize() As Long
            Get
                Return Me._latestBackupSize
            End Get
            Set(ByVal value As Long)
                Me._latestBackupSize = value
            End Set
        End Property

        Public Property LatestDownloadTime() As Date
            Get
                Return Me._latestDownloadTime
            End Get
            Set(ByVal value As Date)
                Me._latestDownloadTime = value
            End Set
        End Property

        Public Property LatestDownloadSize() As Long
            Get
                Return Me._latestDownloadSize
            End Get
            Set(ByVal value As Long)
                Me._latestDownloadSize = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this runtime value out of XmlSerializer output, as with the other
        ''' XmlIgnore members below.
        ''' </summary>
        <XmlIgnore()> Public Property Operation() As Integer
            Get
                Return Me._operation
            End Get
            Set(ByVal value As Integer)
                Me._operation = value
            End Set
        End Property

        <XmlIgnore()> Public Property TruncateGroup() As Integer
            Get
                Return Me._truncateGroup
            End Get
            Set(ByVal value As Integer)
                Me._truncateGroup = value
            End Set
        End Property


        Public Property SystemType() As SystemTypes
            Get
                Return Me._systemType
            End Get
            Set(ByVal value As SystemTypes)
                Me._systemType = value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer omits this element when the value equals ServerTypes.None. A reader that
        ''' finds no element leaves whatever value the constructor produced.
        ''' </summary>
        <ComponentModel.DefaultValue(GetType(ServerTypes), "None")> _
        Public Property ServerType() As ServerTypes
            Get
                Return Me._serverType
            End Get
            Set(ByVal value As ServerTypes)
                Me._serverType = value
            End Set
        End Property

#Region "子机信息 2009/02/11"

        Public Property Guid() As String
            Get
                Return Me._guid
            End Get
            Set(ByVal value As String)
                Me._guid = value
            End Set
        End Property

#End Region

#Region "Notice"

        Public Property NoticeDays() As Integer
            Get
                Return Me._noticeDays
            End Get
            Set(ByVal value As Integer)
                Me._noticeDays = value
            End Set
        End Property
        Public Property NoticeWeek() As Integer
            Get
                Return Me._noticeWeek
            End Get
            Set(ByVal value As Integer)
                Me._noticeWeek = value
            End Set
        End Property
        Public Property NoticeMonth() As Integer
            Get
                Return Me._noticeMonth
            End Get
            Set(ByVal value As Integer)
                Me._noticeMonth = value
            End Set
        End Property

#End Region

#Region "Rom Information"

        <XmlIgnore()> _
        Public Property Version() As String
            Get
                Return Me._version
            End Get
            Set(ByVal value As String)
                Me._version = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property Release() As Date
            Get
                Return Me._release
            End Get
            Set(ByVal value As Date)
                Me._release = value
            End Set
        End Property

#End Region

        <XmlIgnore()> _
        Public Property IsAuto() As Boolean
            Get
                Return Me._isAuto
            End Get
            Set(ByVal value As Boolean)
                Me._isAuto = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property IsRunning() As Boolean
            Get
                Return Me._isRunning
            End Get
            Set(ByVal value As Boolean)
                Me._isRunning = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property State() As Object
            Get
                Return Me._state
            End Get
            Set(ByVal value As Object)
                Me._state = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ManualEvent() As ManualResetEvent
            Get
                Return Me._manualEvent
            End Get
            Set(ByVal value As ManualResetEvent)
                Me._manualEvent = value
            End Set
        End Property


#End Region

#Region "Constructor"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Only sets the name; all other fields keep their initializers.
        ''' </summary>
        Public Sub New(ByVal name As String)
            Me._name = name
        End Sub


#End Region

        ''' <summary>
        ''' Returns True when value, a time string, falls inside any window built from a non-empty
        ''' _prohibitedTime slot. parameter holds one "before-after" minute pair per slot, in slot
        ''' order. For example, pair "10-20" on slot "00:00" gives the window from 23:50 to 00:20. A
        ''' pair of 0 and 0, two unparseable numbers or a missing pair leaves that slot inactive.
        ''' </summary>
        Public Function IsProhibitedTime(ByVal parameter As String, ByVal value As String) As Boolean
            Dim mValues() As String = parameter.Split(New Char() {","c})

            Dim begin As DateTime
            Dim t As DateTime
            Dim [end] As DateTime

            Dim interval() As String
            Dim minutesBefore As Integer
            Dim minutesAfter As Integer

            For i As Integer = 0 To Me._prohibitedTime.Length - 1
                If String.IsNullOrEmpty(Me._prohibitedTime(i)) Then Continue For

                '数组有效
                If mValues.Length - 1 >= i Then
                    ' Each entry must contain a '-', because interval(1) is read without a length
                    ' check; an entry without one raises IndexOutOfRangeException.
                    interval = mValues(i).Split(New Char() {"-"c})

                    minutesBefore = 0
                    ' TryParse writes 0 on failure, so a bad number counts as no extension on that
                    ' side.
                    Integer.TryParse(interval(0), minutesBefore)

                    minutesAfter = 0
                    Integer.TryParse(interval(1), minutesAfter)

                    If minutesBefore <> 0 OrElse minutesAfter <> 0 Then
                        ' Both times parse onto today's date, so begin lands on yesterday when
                        ' minutesBefore reaches back past midnight.
                        t = DateTime.Parse(value)

                        begin = DateTime.Parse(Me._prohibitedTime(i)).AddMinutes(-minutesBefore)
                        [end] = DateTime.Parse(Me._prohibitedTime(i)).AddMinutes(minutesAfter)

                        ' TimeSpan.Days truncates, so only a gap of 24 hours or more shifts t back
                        ' a day. This lets a time before midnight fall into a window that wraps
                        ' midnight: "23:55" is 24h05m after a begin of yesterday 23:50, so it is
                        ' tested as yesterday 23:55. A time before begin is tested as tomorrow's,
                        ' for an end that reaches past midnight: "00:05" against 23:50 to 00:10.
                        If t.Subtract(begin).Days > 0 Then
                            t = t.AddDays(-1)
                        ElseIf t < begin Then
                            t = t.AddDays(1)
                        End If

                        ' The first matching slot ends the search; later slots are not examined.
                        If begin <= t AndAlso t <= [end] Then Return True

                    End If

                End If
            Next

            ' Reached when no active slot contains the time, including when every slot is empty.
            Return False
        End Function

#Region "Public Function"

        Public Function IsBackupRunnable(ByVal target As Date) As Boolean
            Return Me.IsRunnable(target, Me._backupScheduling, Me._backupSchedule)
        End Function

        Public Function IsDownloadRunnable(ByVal target As Date) As Boolean
            Return Me.IsRunnable(target, Me._downloadScheduling, Me._downloadSchedule)
        End Function

        ''' <summary>
        ''' Checks one kind of schedule; a kind other than the three handled returns False.
        ''' </summary>
        Private Function IsRunnable(ByVal target As Date, ByVal kind As Scheduling, ByVal schedules() As ScheduleEntity) As Boolean
            Select Case kind
                Case Scheduling.Daily
                    Return schedules(0).IsMatch(target)
                Case Scheduling.Weekly
                    ' DayOfWeek converts to 0 for Sunday through 6 for Saturday, and that number
                    ' is what IsMatch receives.
                    Return schedules(1).IsMatch(target, CInt(target.DayOfWeek))
                Case Scheduling.Monthly
                    ' The configured day is clamped to the month's length. A No of 31 becomes 30
                    ' in a 30-day month, so the run happens on the 30th instead of being skipped.
                    ' And does not short-circuit, so IsMatch runs even when the day differs.
                    Dim day As Integer = schedules(2).No
                    If day > Date.DaysInMonth(target.Year, target.Month) Then
                        day = Date.DaysInMonth(target.Year, target.Month)
                    End If
                    Return (day = target.Day) And schedules(2).IsMatch(target)
                Case Else
                    Return False
            End Select
        End Function

        Public Function IsBackupNotifiable(ByVal target As Date) As Boolean
            Return Me.IsNotifiable(target, Me._backupScheduling, Me._latestBackupTime)
        End Function

        Public Function IsDownloadNotifiable(ByVal target As Date) As Boolean
            Return Me.IsNotifiable(target, Me._downloadScheduling, Me._latestDownloadTime)
        End Function

        ''' <summary>
        ''' Decides whether enough time has passed since latestRunTime to raise a notice. Daily
        ''' compares fractional days with &gt;=, so NoticeDays 3 and a last run 3.5 days ago gives
        ''' True. Weekly compares strictly against NoticeWeek times 7 days, and Monthly strictly
        ''' against NoticeMonth calendar months. Any other kind leaves the result False.
        ''' </summary>
        Private Function IsNotifiable(ByVal target As Date, ByVal kind As Scheduling, ByVal latestRunTime As Date) As Boolean
            Dim result As Boolean = False
            Select Case kind
                Case Scheduling.Daily
                    result = target.Subtract(latestRunTime).TotalDays >= Me._noticeDays
                Case Scheduling.Weekly
                    result = target > latestRunTime.AddDays(Me._noticeWeek * 7)
                Case Scheduling.Monthly
                    ' AddMonths keeps the day of month where it can; a last run on the 31st plus
                    ' one month lands on the last day of a shorter month.
                    result = target > latestRunTime.AddMonths(Me._noticeMonth)
            End Select

            Return result
        End Function

        ''' <summary>
        ''' Moves every schedule entry, in both the backup and download arrays, out of any
        ''' prohibited window described by parameter. It uses the same "before-after" pair format as
        ''' IsProhibitedTime.
        ''' </summary>
        Public Sub SetDefaultSchedule(ByVal parameter As String)
            Dim master As New List(Of ScheduleEntity())
            master.Add(Me._backupSchedule)
            master.Add(Me._downloadSchedule)
            For Each mSchedules() As ScheduleEntity In master
                SetDefaultSchedule(parameter, mSchedules)
            Next
        End Sub

        ''' <summary>
        ''' Each entry's index is passed on as its kind, which the last overload compares with
        ''' Scheduling.Monthly.
        ''' </summary>
        Private Sub SetDefaultSchedule(ByVal parameter As String, ByVal master() As ScheduleEntity)
            For i As Integer = 0 To master.Length - 1
                Me.SetDefaultSchedule(parameter, i, master(i))
            Next
        End Sub

        ''' <summary>
        ''' Parses the schedule's string form as a time and, whenever it lies inside a window, moves
        ''' it to one minute past that window's end. Example: schedule "00:05" with slot "00:00" and
        ''' pair "10-20" lies in 23:50 to 00:20 and becomes "00:21". Since t is re-parsed from value
        ''' on each pass, a moved time is retested against later slots but not earlier ones.
        ''' </summary>
        Private Sub SetDefaultSchedule(ByVal parameter As String, ByVal kind As Integer, ByVal schedule As ScheduleEntity)
            Dim value As String = schedule.ToString()

            Dim mValues() As String = parameter.Split(New Char() {","c})
            Dim begin As DateTime
            Dim t As DateTime
            Dim [end] As DateTime

            Dim interval() As String
            Dim minutesBefore As Integer
            Dim minutesAfter As Integer

            For i As Integer = 0 To Me._prohibitedTime.Length - 1
                If String.IsNullOrEmpty(Me._prohibitedTime(i)) Then Continue For

                '数组有效
                If mValues.Length - 1 >= i Then
                    interval = mValues(i).Split(New Char() {"-"c})

                    minutesBefore = 0
                    Integer.TryParse(interval(0), minutesBefore)

                    minutesAfter = 0
                    Integer.TryParse(interval(1), minutesAfter)

                    ' Window arithmetic, including the one-day shift of t, matches
                    ' IsProhibitedTime.
                    If minutesBefore <> 0 OrElse minutesAfter <> 0 Then
                        t = DateTime.Parse(value)

                        begin = DateTime.Parse(Me._prohibitedTime(i)).AddMinutes(-minutesBefore)
                        [end] = DateTime.Parse(Me._prohibitedTime(i)).AddMinutes(minutesAfter)

                        If t.Subtract(begin).Days > 0 Then
                            t = t.AddDays(-1)
                        ElseIf t < begin Then
                            t = t.AddDays(1)
                        End If

                        If begin <= t AndAlso t <= [end] Then
                            ' HH:mm yields zero-padded 24-hour time; the string comparison with
                            ' DailyReport below relies on that to order times correctly.
                            value = [end].AddMinutes(1).ToString("HH:mm")
                        End If

                    End If

                End If
            Next

            ' Nothing changes unless some window moved the time.
            If schedule.ToString() <> value Then
                ' Zero-padded times compare by character in chronological order. Example:
                ' DailyReport "12:00" and moved time "00:21" advance a monthly No of 31 to 32,
                ' which wraps to 1. A No that becomes 0 also resets to 1.
                If kind = Scheduling.Monthly AndAlso Me.DailyReport > value Then
                    schedule.No += 1
                    If schedule.No = 0 OrElse schedule.No > 31 Then schedule.No = 1
                End If

                ' Writes the new time back into the same ScheduleEntity object held in the array.
                schedule.Parse(value)
            End If

        End Sub

        ''' <summary>
        ''' Expects "days,weeks,months"; for example, "3,2,1" means 3 days, 14 days and 1 month in
        ''' IsNotifiable. Integer.Parse throws on a non-number, and indexing throws with fewer than
        ''' three values. Fields set before a failure keep their new values.
        ''' </summary>
        Public Sub SetNoticeSetting(ByVal parameter As String)
            Dim mValues() As String = parameter.Split(New Char() {","c})
            Me._noticeDays = Integer.Parse(mValues(0))
            Me._noticeWeek = Integer.Parse(mValues(1))
            Me._noticeMonth = Integer.Parse(mValues(2))
        End Sub

        Public Sub SetRomInformation(ByVal message As String)
            ' Splitting on CR and LF separately leaves an empty entry between each CR and LF; such
            ' entries match no prefix and are skipped.
            Dim strings() As String = message.Split(ControlChars.CrLf.ToCharArray)
            Dim mValues() As String

            For Each mItem As String In strings
                ' Prefixes match case-insensitively, and both bracket styles are accepted. The
                ' value is the second space-separated token, so a line with no space throws
                ' IndexOutOfRangeException, and a later matching line overwrites an earlier one.
                If mItem.StartsWith("[VERSION]", StringComparison.InvariantCultureIgnoreCase) Then
                    mValues = mItem.Split(New Char() {" "c})
                    Me.Version = mValues(1)
                ElseIf mItem.StartsWith("[RELEASE]", StringComparison.InvariantCultureIgnoreCase) Then
                    mValues = mItem.Split(New Char() {" "c})
                    ' Only the token after the first space is parsed, so a date followed by a
                    ' space and a time loses the time. DateTime.Parse uses the current culture.
                    Me.Release = DateTime.Parse(mValues(1))

                ElseIf mItem.StartsWith("<VERSION>", StringComparison.InvariantCultureIgnoreCase) Then
                    mValues = mItem.Split(New Char() {" "c})
                    Me.Version = mValues(1)
                ElseIf mItem.StartsWith("<RELEASE>", StringComparison.InvariantCultureIgnoreCase) Then
                    mValues = mItem.Split(New Char() {" "c})
                    Me.Release = DateTime.Parse(mValues(1))

                End If
            Next

        End Sub

#Region "Parameter Management"
        ''' <summary>
        ''' パラメータを取得します。
        ''' </summary>
        ''' <param name="key">キー</param>
        ''' <returns>パラメータ</returns>
        Public Function GetParameter(ByVal key As String) As Object
            ' A missing key yields Nothing, the same as a key stored with Nothing, so callers
            ' cannot tell the two apart.
            Dim result As Object = Nothing
            Me._parameter.TryGetValue(key, result)
            Return result
        End Function

        ''' <summary>
        ''' パラメータを設定します。
        ''' </summary>
        ''' <param name="key">キー</param>
        ''' <param name="value">パラメータ</param>
        Public Sub SetParameter(ByVal key As String, ByVal value As Object)
            ' Adds a new key or replaces the existing value, so a repeated key never raises the
            ' duplicate-key exception that Add alone would.
            If Me._parameter.ContainsKey(key) Then
                Me._parameter(key) = value
            Else
                Me._parameter.Add(key, value)
            End If
        End Sub
#End Region

        ''' <summary>
        ''' The copy comes from the base class's ShallowClone. DirectCast throws
        ''' InvalidCastException if that returns an object that is not a ServerEntity.
        ''' </summary>
        Public Function Clone() As ServerEntity
            Return DirectCast(MyBase.ShallowClone, ServerEntity)
        End Function

#End Region

    End Class
End Namespace
