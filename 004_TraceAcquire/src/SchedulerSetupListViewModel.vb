''' <summary>
''' Keeps an editable list of schedule setup panels and mirrors it into
''' DatabaseSchedulerService.TmpScheduleSetupList. Panels are wired up when they enter the flow
''' panel and unwired when they leave, whatever added or removed them. Adding, removing, editing or
''' replacing panels then rebuilds the shared list in panel order and raises
''' SchedulerSetupListChanged.
''' </summary>
Public Class SchedulerSetupListViewModel
    Public Event SchedulerSetupListChanged()

    Private Sub AddButton_Click(sender As Object, e As EventArgs) Handles AddButton.Click
        Me.SchedulerSetupListFlowLayoutPanel.Controls.Add(New SchedulerSetupPanelViewModel)
        Me.UpdateSchedulerSetupList()
    End Sub

    Private Sub SchedulerSetupListFlowLayoutPanel_ControlAdded(sender As Object, e As ControlEventArgs) Handles SchedulerSetupListFlowLayoutPanel.ControlAdded
        ' Every control placed in the flow panel must be a SchedulerSetupPanelViewModel, or this
        ' conversion fails.
        Dim ScheduleSetup As SchedulerSetupPanelViewModel = e.Control

        AddHandler ScheduleSetup.ScheduleSetupChanged, AddressOf UpdateSchedulerSetupList
        AddHandler ScheduleSetup.RemoveButtonClicked, AddressOf RemoveButtonClicked
    End Sub

    Private Sub SchedulerSetupListFlowLayoutPanel_ControlRemoved(sender As Object, e As ControlEventArgs) Handles SchedulerSetupListFlowLayoutPanel.ControlRemoved
        Dim ScheduleSetup As SchedulerSetupPanelViewModel = e.Control

        RemoveHandler ScheduleSetup.ScheduleSetupChanged, AddressOf UpdateSchedulerSetupList
        RemoveHandler ScheduleSetup.RemoveButtonClicked, AddressOf RemoveButtonClicked
    End Sub

    Private Sub RemoveButtonClicked(sender As Object)
        Dim SchedulerSetupComp As SchedulerSetupPanelViewModel = sender

        ' Removing first fires ControlRemoved, which unhooks the panel's events before it is
        ' disposed and left out of the rebuilt list.
        Me.SchedulerSetupListFlowLayoutPanel.Controls.Remove(SchedulerSetupComp)
        SchedulerSetupComp.Dispose()
        Me.UpdateSchedulerSetupList()
    End Sub


    Private Sub UpdateSchedulerSetupList()
        DatabaseSchedulerService.TmpScheduleSetupList.Clear()

        For Each SchedulerSetupComp As SchedulerSetupPanelViewModel In Me.SchedulerSetupListFlowLayoutPanel.Controls
            DatabaseSchedulerService.TmpScheduleSetupList.Add(SchedulerSetupComp.ScheduleSetup)
        Next
        RaiseEvent SchedulerSetupListChanged()
    End Sub

    Public Sub SetSchedulerSetupList(currentScheduleSetupList As List(Of ScheduleSetupObjectModel))
        ' Panels are copied out before Clear so they can still be disposed afterwards; with no
        ' panels the array is empty.
        Dim OldPanels(Me.SchedulerSetupListFlowLayoutPanel.Controls.Count - 1) As Control
        Me.SchedulerSetupListFlowLayoutPanel.Controls.CopyTo(OldPanels, 0)
        Me.SchedulerSetupListFlowLayoutPanel.Controls.Clear()
        For Each OldPanel As Control In OldPanels
            OldPanel.Dispose()
        Next

        ' An empty list still gets one blank panel to edit.
        If currentScheduleSetupList.Count = 0 Then
            Me.SchedulerSetupListFlowLayoutPanel.Controls.Add(New SchedulerSetupPanelViewModel())
        Else
            For Each ScheduleSetup As ScheduleSetupObjectModel In currentScheduleSetupList
                Me.SchedulerSetupListFlowLayoutPanel.Controls.Add(New SchedulerSetupPanelViewModel(ScheduleSetup))
            Next
        End If
        ' Adding panels only hooks their events, so the shared list is rebuilt and the event
        ' raised here.
        Me.UpdateSchedulerSetupList()
    End Sub
End Class
