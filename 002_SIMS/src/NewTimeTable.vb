''' <summary>
''' Builds a school timetable by placing each class's subjects into runs of free periods on
''' configured days, and writes one DataTable row per class, day and period. Callers first supply
''' input through AddPeriod, AddClassSubject, AddJoinedSubject and the teacher off-day and
''' off-period methods. They then call GenerateTimetable and read the results from timetable,
''' GetClassTimetableTable, unscheduledSubjects, Progress and SuccessRate. Every placement goes
''' through AssignTeacher and AssignClassPeriod, and IsTeacherFree and IsClassFree read the
''' string-keyed dictionaries those two fill, so the order of placement decides who gets the
''' earliest free slots. Joined subjects are written for every member class at the same day and
''' periods, then marked so that partner classes skip them.
''' </summary>
Public Class NewTimeTable
    ' Class to store general info about subjects.
    Public Class SubjectInfo
        ''' <summary>
        ''' GetTeacher matches on this value and returns the first entry with it, so two entries
        ''' with the same ID in one class resolve to the first one.
        ''' </summary>
        Public SubjectID As Integer
        ''' <summary>
        ''' Length of the consecutive block placed on each chosen day. It is also the sort key,
        ''' largest first, for blocks whose teacher has no off-day entry.
        ''' </summary>
        Public PeriodsPerDay As Integer
        ''' <summary>
        ''' Upper limit on how many distinct days receive a block; GenerateTimetable stops trying
        ''' further days once this many are filled.
        ''' </summary>
        Public DaysPerWeek As Integer
        ''' <summary>
        ''' Empty when no teacher was given. An empty name is still recorded in the teacher schedule
        ''' like any other name.
        ''' </summary>
        Public Teacher As String

        Public Sub New(subjectID As Integer, periodsPerDay As Integer, daysPerWeek As Integer, teacher As String)
            Me.SubjectID = subjectID
            Me.PeriodsPerDay = periodsPerDay
            Me.DaysPerWeek = daysPerWeek
            Me.Teacher = teacher
        End Sub
    End Class

    ''' <summary>
    ''' Member of a join group: a class and one of its subjects that must be taught on the same day
    ''' and periods as the other members of that group.
    ''' </summary>
    Public Class JoinedSubject
        ' Class to store joined subjects with class name and subject ID.
        Public ClassName As String
        Public SubjectID As Integer

        Public Sub New(className As String, subjectID As Integer)
            Me.ClassName = className
            Me.SubjectID = subjectID
        End Sub
    End Class

    ' Tracks general subjects grouped by class
    Public classSubjects As New Dictionary(Of String, List(Of SubjectInfo))

    ' Tracks joined subjects and their respective classes
    Private joinedSubjects As New Dictionary(Of Integer, List(Of JoinedSubject))

    ' Tracks teacher's off days
    Private teacherOffDays As New Dictionary(Of String, List(Of Integer))

    ' Tracks teacher's off periods
    Private teacherOffPeriods As New Dictionary(Of String, List(Of String))

    ' Tracks teacher schedule
    Private teacherSchedule As New Dictionary(Of String, List(Of String))

    ' Tracks class schedule
    Private classSchedule As New Dictionary(Of String, Boolean)

    ' Tracks joined subjects that are already scheduled
    Private scheduledJoinedSubjects As New Dictionary(Of String, Boolean)

    'Track Teacher Group Fill
    Private teacherFillDirection As New Dictionary(Of String, Boolean)

    ' Tracks the periods of each day
    Private dayPeriods As New Dictionary(Of Integer, List(Of Integer))

    ' Placeholder table to track and update timetable
    Public timetable As New DataTable

    ''' <summary>
    ''' Filled by GenerateTimetable with blocks that got no day at all, grouped by class, and
    ''' cleared at the start of each run.
    ''' </summary>
    Public unscheduledSubjects As New Dictionary(Of String, List(Of SubjectInfo))
    Public fallbackAttempts As New List(Of String)
    Public totalSubjects As Integer = 0
    Public processedSubjects As Integer = 0
    Public FailedAllocations As Integer = 0
    Public RandomizeSubjects As Boolean = True
    Public RandomizeDays As Boolean = True
    ''' <summary>
    ''' When true, classes are processed in shuffled order, so repeated runs on the same input can
    ''' give different timetables.
    ''' </summary>
    Public Randomize As Boolean = True
    ''' <summary>
    ''' When true, the order in which days are tried is rearranged per teacher, so different
    ''' teachers start filling from different ends of the day list.
    ''' </summary>
    Public Balancing As Boolean = True

    ''' <summary>
    ''' Each placed period becomes one row, so a two-period block placed on three days adds six rows
    ''' for that class.
    ''' </summary>
    Public Sub New()
        timetable.Columns.Add("Class", GetType(String))
        timetable.Columns.Add("Day", GetType(Integer)) ' int: days
        timetable.Columns.Add("Period", GetType(Integer)) ' int: periods
        timetable.Columns.Add("Subject", GetType(Integer)) ' int: subject ID
        timetable.Columns.Add("Teacher", GetType(String))
    End Sub

    Private teacherDayLoad As New Dictionary(Of String, List(Of Integer))

    Private percentageSuccess As Single = 0
    Private progressPercent As Integer = 0

    ''' <summary>
    ''' Whole percent of blocks processed in the current or last run of GenerateTimetable.
    ''' </summary>
    Public ReadOnly Property Progress() As Integer
        Get
            Return progressPercent
        End Get
    End Property

    ''' <summary>
    ''' Share of blocks that got at least one day, rounded to two decimals. It stays zero until a
    ''' run with at least one block finishes.
    ''' </summary>
    Public ReadOnly Property SuccessRate() As Single
        Get
            Return percentageSuccess
        End Get
    End Property

    ''' <summary>
    ''' Takes classes in key order, shuffled if Randomize is set. Within a class, blocks whose
    ''' teacher has off days go first, then the rest by descending PeriodsPerDay. Each block tries
    ''' days until DaysPerWeek are filled. Every placement is written at once to timetable and to
    ''' the teacher and class schedules, so later blocks see those slots as taken.
    ''' </summary>
    Public Sub GenerateTimetable()
        progressPercent = 0
        unscheduledSubjects.Clear()
        fallbackAttempts.Clear()

        Dim CurrentClassName As String
        Dim totalBlocks As Integer = 0

        ' First loop: Count total blocks
        For Each CurrentClassName In classSubjects.Keys
            ' Counts blocks (subject entries), not periods, so a subject needing 2 periods on 5
            ' days counts as one.
            totalBlocks += classSubjects(CurrentClassName).Count
        Next

        Dim processedBlocks As Integer = 0

        ' Main scheduling loop
        For Each className As String In ShuffleDictionaryKeys(classSubjects)
            Dim blocks = classSubjects(className)
            Dim scheduled As Boolean
            Dim i As Integer
            Dim prioritizedBlocks As New List(Of SubjectInfo)
            Dim remainingBlocks As New List(Of SubjectInfo)

            ' Blocks whose teacher has an entry in teacherOffDays go first, in their original
            ' order, because fewer days can take them. An entry with an empty day list still
            ' counts.
            For J = 0 To blocks.Count - 1
                If teacherOffDays.ContainsKey(blocks(J).Teacher) Then
                    ' Teacher is off on specific days, prioritize
                    prioritizedBlocks.Add(blocks(J))
                Else
                    remainingBlocks.Add(blocks(J))
                End If
            Next

            ' Sort remaining subjects by largest PeriodsPerDay
            While remainingBlocks.Count > 0
                ' Selection sort on PeriodsPerDay. The strict greater-than keeps the earliest of
                ' equal values, so values 1, 2, 2 are moved in the order second, third, first.
                Dim maxPeriodIndex As Integer = -1
                Dim maxPeriods As Integer = -1
                Dim subjectIndex As Integer

                ' Find the subject with the largest PeriodsPerDay
                For subjectIndex = 0 To remainingBlocks.Count - 1
                    If remainingBlocks(subjectIndex).PeriodsPerDay > maxPeriods Then
                        maxPeriods = remainingBlocks(subjectIndex).PeriodsPerDay
                        maxPeriodIndex = subjectIndex
                    End If
                Next

                ' Move the subject with the highest PeriodsPerDay to the prioritized list
                prioritizedBlocks.Add(remainingBlocks(maxPeriodIndex))
                remainingBlocks.RemoveAt(maxPeriodIndex)
            End While

            ' Now, prioritizedBlocks contains the subjects sorted by PeriodsPerDay
            Dim leftToRight As Boolean = False
            ' leftToRight is declared per class, so the flipping done for blocks without a stored
            ' teacher direction carries over from one block to the next within a class.
            For i = 0 To prioritizedBlocks.Count - 1
                Dim block = prioritizedBlocks(i)
                Dim daysAllocated As Integer = 0
                Dim periodsAllocated As Integer = 0
                ' scheduled becomes true as soon as one day is placed, so a block that fits on
                ' fewer days than DaysPerWeek is not reported as unscheduled.
                scheduled = False
                Dim availableDays As New List(Of Integer)

                ' With Balancing, a direction of true inserts each day at the front and reverses
                ' the key order (days 1..5 give 5,4,3,2,1), while false keeps it. An empty teacher
                ' flips the direction on every day, so days 1..5 starting from false give
                ' 5,3,1,2,4. A teacher seen for the first time flips once and stores that result
                ' for all later blocks.
                For Each dayID In dayPeriods.Keys
                    If Balancing Then
                        If block.Teacher = "" Then
                            leftToRight = Not leftToRight
                        ElseIf teacherFillDirection.ContainsKey(block.Teacher) Then
                            leftToRight = teacherFillDirection(block.Teacher)
                        Else
                            leftToRight = Not leftToRight
                            teacherFillDirection(block.Teacher) = leftToRight
                        End If
                        If leftToRight Then
                            availableDays.Insert(0, dayID)
                        Else
                            availableDays.Add(dayID)
                        End If
                    Else
                        availableDays.Add(dayID)
                    End If
                Next

                For Each dayID In availableDays
                    ' Days are tried in order and the loop ends once DaysPerWeek days have a
                    ' block. The teacher's off days are skipped without being counted.
                    If daysAllocated >= block.DaysPerWeek Then Exit For
                    If Not IsTeacherAvailable(block.Teacher, dayID) Then Continue For

                    Dim scheduledOnDay As Boolean = False
                    ' Returns an index into this day's period list, not a period ID. The block
                    ' covers that index and the next PeriodsPerDay - 1 entries.
                    Dim blockIndex As Integer = FindAvailableBlock(block.Teacher, className, dayID, block.PeriodsPerDay)

                    If blockIndex <> -1 Then
                        ' Only the first index of the block is passed, and membership in any join
                        ' group decides which branch runs.
                        If IsJoinedSubject(className, block.SubjectID, dayID, dayPeriods(dayID)(blockIndex)) Then
                            ' A partner class has already placed this joined block for every
                            ' member, so this class stops looking. Members are marked right after
                            ' the first joined placement, and the placing class goes on to its
                            ' later days.
                            If daysAllocated = 0 AndAlso IsJoinedSubjectAlreadyScheduled(className, block.SubjectID) Then
                                scheduled = True
                                Exit For
                            End If

                            ' CanAssignJoinedBlock rechecks the same window for every member's
                            ' teacher and class, because FindAvailableBlock only looked at this
                            ' class and its teacher. If the check fails, the day is not counted
                            ' and the next day is tried.
                            Dim joinID = GetJoinID(className, block.SubjectID)
                            If CanAssignJoinedBlock(joinID, dayID, block.PeriodsPerDay, blockIndex) Then
                                ' Every member gets rows for this block's PeriodsPerDay, not for
                                ' its own entry's value.
                                AssignJoinedSubjectBlock(joinID, dayID, blockIndex, block.PeriodsPerDay)
                                For Each js In joinedSubjects(joinID)
                                    MarkJoinedSubjectScheduled(js.ClassName, js.SubjectID)
                                Next
                                scheduled = True
                                scheduledOnDay = True
                            End If
                        Else
                            ' Writing to both schedules, not only the table, is what makes later
                            ' FindAvailableBlock calls see these periods as taken.
                            For periodOffset = 0 To block.PeriodsPerDay - 1
                                Dim periodID = dayPeriods(dayID)(blockIndex + periodOffset)
                                timetable.Rows.Add(className, dayID, periodID, block.SubjectID, block.Teacher)
                                AssignTeacher(block.Teacher, dayID, periodID)
                                AssignClassPeriod(className, dayID, periodID)
                            Next
                            scheduled = True
                            scheduledOnDay = True
                        End If
                    End If

                    If scheduledOnDay Then
                        daysAllocated += 1
                        periodsAllocated += block.PeriodsPerDay
                    End If
                Next
                ' Only blocks that got no day at all land here; FailedAllocations feeds the
                ' success rate.
                If Not scheduled Then
                    If Not unscheduledSubjects.ContainsKey(className) Then
                        unscheduledSubjects.Add(className, New List(Of SubjectInfo))
                    End If
                    unscheduledSubjects(className).Add(block)
                    FailedAllocations += 1
                End If
                ' Increment processed block count and update progress
                processedBlocks += 1
                ' The ratio is rounded to a whole number, so 3 of 7 blocks gives 42.86, reported
                ' as 43.
                progressPercent = CInt((processedBlocks / totalBlocks) * 100)
            Next
        Next

        Dim SuccessPercent As Single = 0.0F
        If totalBlocks > 0 Then
            ' Counts blocks, not periods. With 8 blocks and 2 failures, 100 * 6 / 8 gives 75,
            ' which is then rounded to two places through RoundAZ.
            SuccessPercent = CSng(RoundAZ(CDec((100 * (totalBlocks - FailedAllocations)) / totalBlocks), 2))
        End If
        percentageSuccess = SuccessPercent
    End Sub

    Private Function TryFallbackBlock(className As String, subject As SubjectInfo, dayID As Integer) As Boolean
        Dim periods = dayPeriods(dayID)
        Dim available As New List(Of Integer)

        For k = 0 To periods.Count - 1
            Dim periodID = periods(k)
            If IsTeacherAvailable(subject.Teacher, dayID) AndAlso
               IsTeacherFree(subject.Teacher, dayID, periodID) AndAlso
               IsClassFree(className, dayID, periodID) Then

                available.Add(periodID)
                If available.Count = subject.PeriodsPerDay Then Exit For
            ElseIf available.Count > 0 Then
                Exit For
            End If
        Next

        If available.Count = subject.PeriodsPerDay Then
            For Each periodID In available
                timetable.Rows.Add(className, dayID, periodID, subject.SubjectID, subject.Teacher)
                AssignTeacher(subject.Teacher, dayID, periodID)
                AssignClassPeriod(className, dayID, periodID)
            Next
            fallbackAttempts.Add("Fallback: Scheduled non-consecutive block for Class '" & className & "', Subject " & subject.SubjectID & " on Day " & dayID)
            Return True
        End If
        Return False
    End Function

    Private Sub TrackTeacherDay(teacher As String, dayID As Integer)
        If Not teacherDayLoad.ContainsKey(teacher) Then
            teacherDayLoad(teacher) = New List(Of Integer)
        End If
        If Not teacherDayLoad(teacher).Contains(dayID) Then
            teacherDayLoad(teacher).Add(dayID)
        End If
    End Sub

    Private Function GetClusteredDayOrder(teacher As String, availableDays As List(Of Integer)) As List(Of Integer)
        Dim scored As New List(Of DayScore)

        For i = 0 To availableDays.Count - 1
            Dim dayID = availableDays(i)
            Dim score As Integer = 0

            If teacherDayLoad.ContainsKey(teacher) Then
                Dim usedDays = teacherDayLoad(teacher)
                For j = 0 To usedDays.Count - 1
                    score -= Math.Abs(usedDays(j) - dayID)
                Next
            End If

            scored.Add(New DayScore(dayID, score))
        Next

        scored.Sort(AddressOf CompareDayScores)

        Dim result As New List(Of Integer)
        For i = 0 To scored.Count - 1
            result.Add(scored(i).DayID)
        Next

        Return result
    End Function

    Private Function CompareDayScores(x As DayScore, y As DayScore) As Integer
        Return x.Score.CompareTo(y.Score)
    End Function

    Private Class DayScore
        Public DayID As Integer
        Public Score As Integer

        Public Sub New(dayID As Integer, score As Integer)
            Me.DayID = dayID
            Me.Score = score
        End Sub
    End Class

    ''' <summary>
    ''' Returns the first join group, in key enumeration order, that lists this class and subject,
    ''' or -1 if none does. GenerateTimetable calls it only after IsJoinedSubject has confirmed
    ''' membership, so -1 does not reach that caller.
    ''' </summary>
    Private Function GetJoinID(className As String, subjectID As Integer) As Integer
        Dim joinID As Integer
        For Each joinID In joinedSubjects.Keys
            Dim subjects = joinedSubjects(joinID)
            Dim J As Integer
            For J = 0 To subjects.Count - 1
                Dim js = subjects(J)
                If js.ClassName = className AndAlso js.SubjectID = subjectID Then
                    Return joinID
                End If
            Next
        Next
        Return -1 ' Not found
    End Function

    ''' <summary>
    ''' First-fit search: tries each start index from 0 up to Count - blockSize and returns the
    ''' first one where every covered period is free for both teacher and class. With periods
    ''' [1,2,3,4], blockSize 2 and period 2 busy, starts 0 and 1 fail and start 2 (periods 3 and 4)
    ''' is returned. An unknown day, or a blockSize larger than the day's list, gives -1.
    ''' </summary>
    Private Function FindAvailableBlock(teacher As String, className As String, dayID As Integer, blockSize As Integer) As Integer
        If Not dayPeriods.ContainsKey(dayID) Then Return -1

        Dim periodList = dayPeriods(dayID)
        Dim startIndex As Integer

        For startIndex = 0 To periodList.Count - blockSize
            Dim canFit As Boolean = True
            Dim i As Integer

            For i = 0 To blockSize - 1
                Dim periodID = periodList(startIndex + i)

                ' Check teacher and class availability
                If Not IsTeacherFree(teacher, dayID, periodID) OrElse
                   Not IsClassFree(className, dayID, periodID) Then
                    canFit = False
                    Exit For
                End If
            Next

            If canFit Then Return startIndex
        Next

        Return -1 ' No consecutive free block found
    End Function

    ''' <summary>
    ''' Writes the block for each member class with that member's own teacher from GetTeacher, and
    ''' marks both schedules. The caller must have checked the window with CanAssignJoinedBlock
    ''' first.
    ''' </summary>
    Private Sub AssignJoinedSubjectBlock(joinID As Integer, dayID As Integer, blockIndex As Integer, blockSize As Integer)
        Dim subjects = joinedSubjects(joinID)
        Dim periodID As Integer
        Dim teacher As String

        Dim js As JoinedSubject
        For Each js In subjects
            teacher = GetTeacher(js.ClassName, js.SubjectID)

            Dim i As Integer
            For i = 0 To blockSize - 1
                periodID = dayPeriods(dayID)(blockIndex + i)
                timetable.Rows.Add(js.ClassName, dayID, periodID, js.SubjectID, teacher)
                AssignTeacher(teacher, dayID, periodID)
                AssignClassPeriod(js.ClassName, dayID, periodID)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Keys have the form class-day-period, the same format IsClassFree builds. An existing key
    ''' shows a message box with that key, and the entry is set either way.
    ''' </summary>
    Private Sub AssignClassPeriod(className As String, dayID As Integer, periodID As Integer)
        Dim key = className + "-" + dayID.ToString + "-" + periodID.ToString
        If classSchedule.ContainsKey(key) Then
            MsgBox(key)
        End If
        classSchedule(key) = True
    End Sub

    ''' <summary>
    ''' Returns the teacher of the first entry in the class with this subject ID, or an empty string
    ''' when the class or the subject is not found.
    ''' </summary>
    Private Function GetTeacher(className As String, subjectID As Integer) As String
        If classSubjects.ContainsKey(className) Then
            Dim subjectsList As List(Of SubjectInfo)
            subjectsList = classSubjects(className)

            Dim I As Integer
            For I = 0 To subjectsList.Count - 1
                If subjectsList(I).SubjectID = subjectID Then
                    Return subjectsList(I).Teacher
                End If
            Next
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Pivots the flat timetable into one row per period and one column per day, for a single
    ''' class.
    ''' </summary>
    Public Function GetClassTimetableTable(className As String) As DataTable
        Dim result As New DataTable()

        ' Get all configured day IDs
        Dim dayIDs As New List(Of Integer)(dayPeriods.Keys)
        ' Sorting makes the day columns ascending whatever order AddPeriod was called in.
        dayIDs.Sort()

        ' Collect all unique period IDs across all days
        Dim CurrentDayId As Integer
        ' The row set is the union of period IDs across all days, so a period that exists on only
        ' some days still gets a row, with empty cells on the other days.
        Dim uniquePeriods As New List(Of Integer)

        Dim periods As List(Of Integer)
        For Each CurrentDayId In dayIDs
            periods = dayPeriods(CurrentDayId)
            Dim periodID As Integer

            For Each periodID In periods
                If Not uniquePeriods.Contains(periodID) Then
                    uniquePeriods.Add(periodID)
                End If
            Next
        Next

        uniquePeriods.Sort()

        ' Add columns: 'Period' (first column, e.g. "Period 1"), then Day 0, Day 1, etc.
        result.Columns.Add("Period", GetType(String))
        For Each CurrentDayId In dayIDs
            result.Columns.Add("Day " & CurrentDayId.ToString(), GetType(String))
        Next

        ' Loop through each period
        Dim periodIDVar As Integer
        For Each periodIDVar In uniquePeriods
            Dim row = result.NewRow()
            row("Period") = "Period " & periodIDVar.ToString()

            ' For each day, list the subject and teacher of every matching entry
            For Each CurrentDayId In dayIDs
                Dim cellValue = ""
                Dim t As Integer
                ' Every timetable row is scanned for each cell, so the cost grows with rows times
                ' days times periods. Matching entries are appended one after another; with one
                ' match a cell reads Sub 5, then T: and the teacher on the next line.
                For t = 0 To timetable.Rows.Count - 1
                    Dim timetableRow = timetable.Rows(t)
                    If timetableRow("Class").ToString() = className AndAlso
                    CInt(timetableRow("Day")) = CurrentDayId AndAlso
                    CInt(timetableRow("Period")) = periodIDVar Then

                        cellValue = cellValue & "Sub " & timetableRow("Subject").ToString() & vbCrLf & "T: " & timetableRow("Teacher").ToString()
                    End If
                Next
                row("Day " & CurrentDayId.ToString()) = cellValue
            Next

            result.Rows.Add(row)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Keys have the form class-subject, so class 7A with subject 12 gives 7A-12.
    ''' IsJoinedSubjectAlreadyScheduled reads the same format.
    ''' </summary>
    Private Sub MarkJoinedSubjectScheduled(className As String, subjectID As Integer)
        Dim key = className + "-" + subjectID.ToString()
        scheduledJoinedSubjects(key) = True
    End Sub

    ''' <summary>
    ''' Copies the keys into a new list, so shuffling never changes the dictionary. With Randomize
    ''' off, the key enumeration order is used as it is.
    ''' </summary>
    Private Function ShuffleDictionaryKeys(Of K, V)(dict As Dictionary(Of K, V)) As List(Of K)
        Dim list As New List(Of K)(dict.Keys)
        If Randomize Then
            Return ShuffleList(Of K)(list)
        Else
            Return list
        End If
    End Function

    ''' <summary>
    ''' Fisher–Yates shuffle on a copy: each position, from the end backward, swaps with a random
    ''' position at or before it, which gives every ordering an equal chance. Lists of zero or one
    ''' element come back unchanged.
    ''' </summary>
    Private Function ShuffleList(Of T)(inputList As List(Of T)) As List(Of T)
        Dim RNG As New Random()
        Dim list As New List(Of T)(inputList)
        Dim I As Integer
        For I = list.Count - 1 To 1 Step -1
            Dim J As Integer = RNG.Next(0, I + 1)
            Dim temp = list(I)
            list(I) = list(J)
            list(J) = temp

        Next
        Return list
    End Function

    ''' <summary>
    ''' A slot is free when no placement has recorded this class-day-period key.
    ''' </summary>
    Private Function IsClassFree(className As String, dayID As Integer, periodID As Integer) As Boolean
        Dim key = className & "-" & dayID.ToString() & "-" & periodID.ToString()
        Return Not classSchedule.ContainsKey(key)
    End Function

    ''' <summary>
    ''' Checks every period of the window for every member. The member's teacher must not be off
    ''' that day and must be free in that period, and the member's class must be free. Any single
    ''' conflict returns false, so a joined placement is never partial.
    ''' </summary>
    Private Function CanAssignJoinedBlock(joinID As Integer, dayID As Integer, blockSize As Integer, blockIndex As Integer) As Boolean
        Dim joined = joinedSubjects(joinID)
        Dim i As Integer

        For i = 0 To blockSize - 1
            Dim periodID = dayPeriods(dayID)(blockIndex + i)

            For Each js In joined
                Dim teacher = GetTeacher(js.ClassName, js.SubjectID)
                If IsTeacherAvailable(teacher, dayID) Then
                    If Not IsTeacherFree(teacher, dayID, periodID) Then
                        Return False
                    End If
                Else
                    Return False
                End If

                ' Always check class
                If Not IsClassFree(js.ClassName, dayID, periodID) Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function

    ''' <summary>
    ''' Adds a subject entry without checking for duplicates, so adding the same subject twice
    ''' schedules it twice.
    ''' </summary>
    Public Sub AddClassSubject(className As String, subjectID As Integer, periodsPerDay As Integer, daysPerWeek As Integer, Optional teacher As String = "")
        If Not classSubjects.ContainsKey(className) Then
            classSubjects(className) = New List(Of SubjectInfo)
        End If
        classSubjects(className).Add(New SubjectInfo(subjectID, periodsPerDay, daysPerWeek, teacher))
    End Sub

    ''' <summary>
    ''' Entries are appended as given. A class-subject pair listed in two groups resolves to
    ''' whichever group GetJoinID finds first.
    ''' </summary>
    Public Sub AddJoinedSubject(joinID As Integer, className As String, subjectID As Integer)
        If Not joinedSubjects.ContainsKey(joinID) Then
            joinedSubjects(joinID) = New List(Of JoinedSubject)
        End If
        joinedSubjects(joinID).Add(New JoinedSubject(className, subjectID))
    End Sub

    ''' <summary>
    ''' Merges into any existing list and skips days already present. Even an empty offDays list
    ''' creates an entry, which makes GenerateTimetable place that teacher's blocks first.
    ''' </summary>
    Public Sub AddTeacherOffDays(teacher As String, offDays As List(Of Integer))
        If Not teacherOffDays.ContainsKey(teacher) Then
            teacherOffDays(teacher) = New List(Of Integer)
        End If
        Dim days = teacherOffDays(teacher)
        Dim i As Integer

        For i = 0 To offDays.Count - 1
            If Not days.Contains(offDays(i)) Then
                days.Add(offDays(i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Entries must use the day-period form, such as 2-3 for day 2 period 3, because IsTeacherFree
    ''' compares them against that key.
    ''' </summary>
    Public Sub AddTeacherOffPeriods(teacher As String, offPeriods As List(Of String))
        If Not teacherOffPeriods.ContainsKey(teacher) Then
            teacherOffPeriods(teacher) = New List(Of String)
        End If
        Dim periods = teacherOffPeriods(teacher)
        Dim I As Integer
        For I = 0 To offPeriods.Count - 1
            If Not periods.Contains(offPeriods(I)) Then
                periods.Add(offPeriods(I))
            End If
        Next
    End Sub

    ''' <summary>
    ''' True when the teacher has no off-day entry or the day is not in it.
    ''' </summary>
    Public Function IsTeacherAvailable(teacher As String, dayID As Integer) As Boolean
        Return Not teacherOffDays.ContainsKey(teacher) OrElse Not teacherOffDays(teacher).Contains(dayID)
    End Function

    ''' <summary>
    ''' Off periods are checked first. Otherwise the teacher is busy only if the day-period key
    ''' already lists this name.
    ''' </summary>
    Public Function IsTeacherFree(teacher As String, dayID As Integer, periodID As Integer) As Boolean
        Dim key = dayID.ToString() + "-" + periodID.ToString()
        If teacherOffPeriods.ContainsKey(teacher) AndAlso teacherOffPeriods(teacher).Contains(key) Then
            Return False
        End If
        Return Not teacherSchedule.ContainsKey(key) OrElse Not teacherSchedule(key).Contains(teacher)
    End Function

    ''' <summary>
    ''' Appends the name to the list for this day and period; the list holds every teacher placed in
    ''' that slot, across all classes.
    ''' </summary>
    Public Sub AssignTeacher(teacher As String, dayID As Integer, periodID As Integer)
        Dim key = dayID.ToString() + "-" + periodID.ToString()
        If Not teacherSchedule.ContainsKey(key) Then
            teacherSchedule(key) = New List(Of String)
        End If
        teacherSchedule(key).Add(teacher)
    End Sub

    ''' <summary>
    ''' The result depends only on whether any join group lists this class and subject.
    ''' </summary>
    Private Function IsJoinedSubject(className As String, subjectID As Integer, dayID As Integer, periodID As Integer) As Boolean
        Dim joinID As Integer
        For Each joinID In joinedSubjects.Keys
            Dim joinedList = joinedSubjects(joinID)
            Dim exists As Boolean = False
            Dim js As JoinedSubject
            For Each js In joinedList
                If js.ClassName = className AndAlso js.SubjectID = subjectID Then
                    exists = True
                    Exit For
                End If
            Next
            If exists Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' True once MarkJoinedSubjectScheduled has stored the class-subject key, which
    ''' GenerateTimetable does for every member right after a joined placement.
    ''' </summary>
    Private Function IsJoinedSubjectAlreadyScheduled(className As String, subjectID As Integer) As Boolean
        Dim key = className & "-" & subjectID.ToString()
        Return scheduledJoinedSubjects.ContainsKey(key)
    End Function

    ''' <summary>
    ''' Merges period IDs into the day, ignoring repeats and keeping first-insertion order. That
    ''' order, not the numeric value, decides which periods count as adjacent for a block.
    ''' </summary>
    Public Sub AddPeriod(dayID As Integer, periodIDs As List(Of Integer))
        If Not dayPeriods.ContainsKey(dayID) Then
            dayPeriods(dayID) = New List(Of Integer)
        End If
        Dim I As Integer
        For I = 0 To periodIDs.Count - 1
            If Not dayPeriods(dayID).Contains(periodIDs(I)) Then
                dayPeriods(dayID).Add(periodIDs(I))
            End If
        Next
    End Sub
End Class
