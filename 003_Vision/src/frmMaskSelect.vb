' Lets the user pick one mask from the list supplied by Sam.GetMaskList and exposes that choice
' through the Mask property. Initialize must run before the form is shown, since it fills the list
' and resets the Ok button. Selecting exactly one row stores that row's definition and enables Ok.
' Any other selection clears it. Dragging the title bar panel or its label moves the window, with
' the mouse handlers sharing the drag state fields.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Windows.Forms

Public Class frmMaskSelect


  '----------------------------------------------------------------------------------------
  ' Member variables 
  '----------------------------------------------------------------------------------------
  Private m_Mask As Sam.MaskDefinition
  ''' <summary>
  ''' Drag state set by MouseDown, read by MouseMove and reset by MouseUp.
  ''' </summary>
  Private MouseMovement As MouseMovements = MouseMovements.None
  ''' <summary>
  ''' Overwritten on every MouseDown, so the value taken at construction is never used for a drag.
  ''' </summary>
  Private FormLocation As Rectangle = Bounds
  Private MouseDwnScreen As New Point(0, 0)

  Friend ReadOnly Property Mask() As Sam.MaskDefinition
    Get
      Return m_Mask
    End Get
  End Property

  '----------------------------------------------------------------------------------------
  ' Populate the mask list with masks from the active database. 
  '----------------------------------------------------------------------------------------
  Friend Sub Initialize()
    '........................................................................................
    ' Get the mask list from the database. 
    '........................................................................................
    Dim Masks As List(Of Sam.MaskDefinition) = Sam.GetMaskList

    '........................................................................................
    ' Set the initial form state. 
    '........................................................................................
    lvMaskList.Items.Clear()
    bttnOk.Enabled = False

    ' With an empty list the Ok button stays disabled, so the form can only be closed with no mask
    ' chosen.
    If (Masks.Count = 0) Then
      '....................................................................................
      ' No masks in the active database. 
      '....................................................................................
      lvMaskList.Enabled = False
      Label1.Text = "There are no masks in the active database."
    Else
      '....................................................................................
      ' One or more masks in the active database. 
      '....................................................................................
      For Each Mask As Sam.MaskDefinition In Masks
        Dim ListItem As ListViewItem = lvMaskList.Items.Add(Mask.MaskName)
        ListItem.SubItems.Add(Mask.MaskType.ToString)
        ' The Tag keeps the full definition on the row so the selection handler can return it
        ' without searching the list again.
        ListItem.Tag = Mask
      Next
    End If

  End Sub

  '---------------------------------------------------------------------------------------
  ' Set the selected mask and enable the Ok button if exactly one mask is selected.  
  '---------------------------------------------------------------------------------------
  Private Sub lvMaskList_SelectedIndexChanged(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles lvMaskList.SelectedIndexChanged

    ' Both an empty selection and a multi-row selection clear m_Mask, so Mask is Nothing unless
    ' exactly one row is selected.
    If (lvMaskList.SelectedItems.Count = 1) Then
      m_Mask = CType(lvMaskList.SelectedItems(0).Tag, Sam.MaskDefinition)
      bttnOk.Enabled = True
    Else
      m_Mask = Nothing
      bttnOk.Enabled = False
    End If
  End Sub

#Region " Window Motion "
  ''' <summary>
  ''' Records the form bounds and the cursor's screen position at the press. Screen coordinates stay
  ''' fixed while the form moves, unlike e.Location.
  ''' </summary>
  Private Sub pnlTitleBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                            Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown
    FormLocation = Bounds
    MouseDwnScreen.X = Cursor.Position.X
    MouseDwnScreen.Y = Cursor.Position.Y
    MouseMovement = MouseMovements.Moving
  End Sub

  Private Sub pnlTitleBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                            Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
    Dim MousePntScreen As New Point(Cursor.Position.X, Cursor.Position.Y)
    If (MouseMovement = MouseMovements.Moving) Then
      ' A maximized window is restored first, so the new Left and Top take effect.
      If (WindowState = FormWindowState.Maximized) Then WindowState = FormWindowState.Normal
      ' Offsets the saved position by the cursor's travel. For example, Left 100, pressed at X
      ' 300, cursor now at 350: Left = 100 - (300 - 350) = 150.
      Left = FormLocation.Left - (MouseDwnScreen.X - MousePntScreen.X)
      Top = FormLocation.Top - (MouseDwnScreen.Y - MousePntScreen.Y)
    End If
  End Sub

  Private Sub pnlTitleBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                            Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
    Cursor = System.Windows.Forms.Cursors.Default
    ' Ends the drag, so later moves without a press leave the form in place.
    MouseMovement = MouseMovements.None
  End Sub

#End Region


  Private Sub bttnCloseApplication_Click(sender As System.Object, e As System.EventArgs) Handles bttnCloseApplication.Click
    Close()
  End Sub

  Private Sub Panel_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
    OutlinePanel(e.Graphics, Panel1, 0, 0, 0, 0)
  End Sub
End Class
