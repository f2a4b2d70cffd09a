Public Class DatabaseSchedulerService
    Public Shared Event DatabaseSchedulerActiveChanged()

    Public Shared Property CurrentScheduleSetupList As New List(Of ScheduleSetupObjectModel)
    Public Shared Property TmpScheduleSetupList As New List(Of ScheduleSetupObjectModel)
    Public Shared Property DatabaseSchedulerActive As Boolean
        Get
            Return _DatabaseSchedulerActive
        End Get
        Set
            _DatabaseSchedulerActive = Value
            ' Raised on every assignment, even when the value does not change.
            RaiseEvent DatabaseSchedulerActiveChanged()
        End Set
    End Property
    Private Shared _DatabaseSchedulerActive As Boolean

    ''' <summary>
    ''' Returns the active setup with the latest start, or Nothing if no active setup has any start
    ''' day, or if that setup's latest stop comes after its latest start.
    ''' </summary>
    Public Shared Function GetClosestScheduleSetup(scheduleSetupList As List(Of ScheduleSetupObjectModel), fromTime As Date) As ScheduleSetupObjectModel
        'Note that by the time we get here we already know that the list has at least one start point in each day of the week. This process is to further refine that within each day of the week.
        Dim latestStartTime As New Date()
        Dim latestScheduleSetup As ScheduleSetupObjectModel = Nothing

        For Each scheduleSetup In scheduleSetupList
            If scheduleSetup.Active Then
                'First we'll isolate the latest start time for this schedule set up.
                For iDay = 0 To 6
                    ' StartSchedule is a day bitmask where bit iDay marks day iDay. For example, 5
                    ' selects days 0 and 2.
                    If (scheduleSetup.StartSchedule And CLng(2 ^ iDay)) Then
                        Dim testTime = GetDateAndTime(iDay, scheduleSetup.StartTime, fromTime)
                        ' Strict comparison means that when two setups share the latest start
                        ' time, the first in the list wins. The initial Date() is the minimum
                        ' value, so any real time replaces it.
                        If testTime > latestStartTime Then
                            latestStartTime = testTime
                            latestScheduleSetup = scheduleSetup
                        End If
                    End If
                Next
            End If
        Next

        'Now see if the latest start time is before the latest stop time. If so it doesn't currently belong in the list.
        If Not IsNothing(latestScheduleSetup) AndAlso latestScheduleSetup.ActiveStop Then
            Dim latestStopTime As New Date()
            For iDay = 0 To 6
                If (latestScheduleSetup.StopSchedule And CLng(2 ^ iDay)) Then
                    Dim testTime = GetDateAndTime(iDay, latestScheduleSetup.StopTime, fromTime)
                    If testTime > latestStopTime Then
                        latestStopTime = testTime
                    End If
                End If
            Next
            If latestStopTime > latestStartTime Then
                latestScheduleSetup = Nothing
            End If
        End If

        Return latestScheduleSetup
    End Function

    ''' <summary>
    ''' Comparison is order-sensitive and uses each model's Equals, so the same setups in a
    ''' different order count as unequal.
    ''' </summary>
    Public Shared Function TmpScheduleSetupListEqualsCurrent() As Boolean
        If TmpScheduleSetupList.Count <> CurrentScheduleSetupList.Count Then Return False

        For index = 0 To TmpScheduleSetupList.Count - 1
            If Not TmpScheduleSetupList(index).Equals(CurrentScheduleSetupList(index)) Then
                Return False
            End If
        Next
        'If we get here then they are equal
        Return True
    End Function

End Class
