' Imports a delimited text file of base stations. Loading a file guesses the delimiter and each
' column's field from its second line, then shows the first seven columns side by side in text
' boxes, one line per row. Changing the delimiter or the skip-first-line box rebuilds those text
' boxes from the raw lines kept in DataSet. On import, each column's text box is split back into
' lines and stored in the field chosen in its combo box. Callers then read the results through the
' indexed properties, which return empty or zero past the end.
Option Compare Text

Imports System.Globalization

Public Class frmImportBS


    ''' <summary>
    ''' Number of data rows shown, set by RedrawColumns from DataSet less the skipped header line,
    ''' so it leaves out the header.
    ''' </summary>
    Private _count As Integer

    Private strDelimiter As String = ""

    ''' <summary>
    ''' Raw lines of the loaded file, kept so the columns can be rebuilt whenever the delimiter or
    ''' header option changes.
    ''' </summary>
    Private DataSet(-1) As String

    Private _filename As String
    Private txtName(-1) As String                       'Temporary location for the Base Station Names
    Private txtDescription(-1) As String                'Temporary location for the Base Station Descriptions
    Private txtLatitude(-1) As String                   'Temporary location for the Base Station Latitudes
    Private txtLongitude(-1) As String                  'Temporary location for the Base Station Longitudes
    Private txtHostName(-1) As String                   'Temporary location for the Base Station Host Names
    Private txtGroup(-1) As String                      'Temporary location for the Base Station Groups
    Private txtContact(-1) As String                    'Temporary location for the Base Station Contacts
    Private txtTowerHeight(-1) As String                'Temporary location for the Base Station Tower Height

    ''' <summary>
    ''' Set to Moving on mouse down and back to None on mouse up; MouseMove only drags the form
    ''' while it is Moving.
    ''' </summary>
    Private MouseMovement As MouseMovements = MouseMovements.None           'Declare mouse movement as none
    Private FormLocation As Rectangle                   'Was the location of the form prior to moving the mouse
    Private MouseDwnScreen As New Point(0, 0)           'The screen location of the Mouse as a point of the screen

    Public Property Delimiter() As String
        Get
            Return strDelimiter
        End Get

        Set(ByVal value As String)
            ' Empty values are ignored, so the delimiter is never cleared here. Checking a radio
            ' button runs its CheckedChanged handler, which sets strDelimiter again and redraws
            ' the columns.
            If value.Length > 0 Then
                strDelimiter = value

                ' Each comparison checks only the matching button and unchecks the others, so a
                ' delimiter other than these three leaves no button checked.
                radioDelimComma.Checked = (value = ",")
                radioDelimTab.Checked = (value = vbTab)
                radioDelimSemiColon.Checked = (value = ";")
            End If
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return _count
        End Get
    End Property

    Default Public ReadOnly Property BSName(ByVal Index As Integer) As String
        Get
            ' Only the upper bound is checked, so an index at or past the end gives an empty
            ' string instead of throwing.
            If Index < txtName.Length Then
                Return txtName(Index)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property Description(ByVal Index As Integer) As String
        Get
            If Index < txtDescription.Length Then
                Return txtDescription(Index)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property Latitude(ByVal Index As Integer) As Double
        Get
            Dim dblReturned As Double = 0D

            If Index < txtLatitude.Length Then
                ' If the text fails to parse, TryParse leaves dblReturned at 0, so a bad or empty
                ' cell reads as 0.
                Double.TryParse(txtLatitude(Index), NumberStyles.Any, ci, dblReturned)
                Return dblReturned
            Else
                Return dblReturned
            End If
        End Get
    End Property

    Public ReadOnly Property Longitude(ByVal Index As Integer) As Double
        Get
            Dim dblReturned As Double = 0D

            If Index < txtLongitude.Length Then
                Double.TryParse(txtLongitude(Index), NumberStyles.Any, ci, dblReturned)
                Return dblReturned
            Else
                Return dblReturned
            End If
        End Get
    End Property

    Public ReadOnly Property HostName(ByVal Index As Integer) As String
        Get
            If Index < txtHostName.Length Then
                Return txtHostName(Index)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property Group(ByVal Index As Integer) As String
        Get
            If Index < txtGroup.Length Then
                Return txtGroup(Index)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property Contact(ByVal Index As Integer) As String
        Get
            If Index < txtContact.Length Then
                Return txtContact(Index)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property TowerHeight(ByVal Index As Integer) As String
        Get
            If Index < txtTowerHeight.Length Then
                Return txtTowerHeight(Index)
            Else
                Return ""
            End If
        End Get
    End Property

    Public Property Filename() As String
        Get
            Return _filename
        End Get
        Set(ByVal value As String)
            _filename = value

            lblFilename.Text = value

            ' The whole file is read at once. Detection needs at least two lines because it
            ' samples AllData(1), the second line, which keeps a header on the first line from
            ' affecting the guesses.
            Dim AllData() As String = IO.File.ReadAllLines(_filename)
            If AllData.Length > 1 Then

                Dim tab_cnt As Integer = AllData(1).Split(ControlChars.Tab).Count
                Dim comma_cnt As Integer = AllData(1).Split(","c).Count
                Dim semicolon_cnt As Integer = AllData(1).Split(";"c).Count

                ' The delimiter that splits the sample line into the most parts wins, and ties go
                ' to semicolon. For "a,b;c", comma gives 2, semicolon gives 2 and tab gives 1, so
                ' semicolon is picked.
                If tab_cnt > comma_cnt AndAlso tab_cnt > semicolon_cnt Then
                    radioDelimTab.Checked = True
                ElseIf comma_cnt > tab_cnt AndAlso comma_cnt > semicolon_cnt Then
                    radioDelimComma.Checked = True
                Else
                    radioDelimSemiColon.Checked = True
                End If

                Dim DoneLatitude As Boolean = False             'Only need to do this once
                Dim DoneLongitude As Boolean = False            'Only need to do this once
                Dim DoneName As Boolean = False
                Dim DoneDescription As Boolean = False

                Dim strAssume As String = ""

                ' The radio button checked above has already set strDelimiter through its
                ' CheckedChanged handler before this split.
                Dim rowA() As String = AllData(1).Split(CChar(strDelimiter))
                For cnt = 0 To rowA.Length - 1
                    If IsNumeric(rowA(cnt).Trim) And (DoneLatitude = False) Then
                        strAssume = "Latitude"
                        DoneLatitude = True
                    ElseIf IsNumeric(rowA(cnt).Trim) And (DoneLongitude = False) Then
                        strAssume = "Longitude"
                        DoneLongitude = True
                    ElseIf rowA(cnt).Split(CChar(".")).Length = 4 Then
                        strAssume = "Host Name/IP"
                    ElseIf (IsNumeric(rowA(cnt).Trim) = False) And (DoneName = False) Then
                        strAssume = "Name"
                        DoneName = True
                    ElseIf (IsNumeric(rowA(cnt).Trim) = False) And (DoneDescription = False) Then
                        strAssume = "Description"
                        DoneDescription = True
                    End If

                    ' Only the first seven fields fill a combo box. A field that matches no rule
                    ' leaves strAssume holding the previous field's guess.
                    Select Case cnt
                        Case 0
                            cmboCol1.Text = strAssume
                        Case 1
                            cmboCol2.Text = strAssume
                        Case 2
                            cmboCol3.Text = strAssume
                        Case 3
                            cmboCol4.Text = strAssume
                        Case 4
                            cmboCol5.Text = strAssume
                        Case 5
                            cmboCol6.Text = strAssume
                        Case 6
                            cmboCol7.Text = strAssume
                    End Select
                Next
            End If

            ' Runs even for files with fewer than two lines, so the column boxes always show the
            ' newly loaded file.
            SetData(AllData)
        End Set
    End Property

    Public Sub SetData(ByVal DataSet() As String)
        Me.DataSet = DataSet
        ' This counts every line passed in; RedrawColumns recounts it without a skipped first line.
        _count = DataSet.Length

        RedrawColumns()
    End Sub

    Private Sub RedrawColumns()

        txtCol1.Text = ""
        txtCol2.Text = ""
        txtCol3.Text = ""
        txtCol4.Text = ""
        txtCol5.Text = ""
        txtCol6.Text = ""
        txtCol7.Text = ""

        Dim columns() As String

        Dim intFirstItem As Integer = 0
        ' When checked, the first line is treated as a header, left out of the columns and left
        ' out of Count.
        If chksSkipLineOne.Checked Then
            intFirstItem = 1
        End If
        ' Math.Max keeps Count at 0 when the file is empty and the header line is skipped, because
        ' 0 - 1 would be -1.
        _count = Math.Max(0, DataSet.Length - intFirstItem)

        Dim ColumnText(6) As String

        For x = intFirstItem To DataSet.Length - 1
            columns = DataSet(x).Split(CChar(strDelimiter))

            ' Every row adds one CrLf to each of the seven columns, even when the row is short, so
            ' line n of every text box belongs to the same row. Fields after the seventh are
            ' dropped.
            If columns.Length > 0 Then
                ColumnText(0) &= columns(0).Trim & vbCrLf
            Else
                ColumnText(0) &= vbCrLf
            End If
            If columns.Length > 1 Then
                ColumnText(1) &= columns(1).Trim & vbCrLf
            Else
                ColumnText(1) &= vbCrLf
            End If
            If columns.Length > 2 Then
                ColumnText(2) &= columns(2).Trim & vbCrLf
            Else
                ColumnText(2) &= vbCrLf
            End If
            If columns.Length > 3 Then
                ColumnText(3) &= columns(3).Trim & vbCrLf
            Else
                ColumnText(3) &= vbCrLf
            End If
            If columns.Length > 4 Then
                ColumnText(4) &= columns(4).Trim & vbCrLf
            Else
                ColumnText(4) &= vbCrLf
            End If
            If columns.Length > 5 Then
                ColumnText(5) &= columns(5).Trim & vbCrLf
            Else
                ColumnText(5) &= vbCrLf
            End If
            If columns.Length > 6 Then
                ColumnText(6) &= columns(6).Trim & vbCrLf
            Else
                ColumnText(6) &= vbCrLf
            End If
        Next

        txtCol1.Text = ColumnText(0)
        txtCol2.Text = ColumnText(1)
        txtCol3.Text = ColumnText(2)
        txtCol4.Text = ColumnText(3)
        txtCol5.Text = ColumnText(4)
        txtCol6.Text = ColumnText(5)
        txtCol7.Text = ColumnText(6)
    End Sub

    Private Sub radioDelimComma_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioDelimComma.CheckedChanged
        ' Only the newly checked button acts. The button being unchecked also raises
        ' CheckedChanged but fails this test.
        If radioDelimComma.Checked Then
            strDelimiter = ","
            RedrawColumns()
        End If
    End Sub

    Private Sub radioDelimSemiColon_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioDelimSemiColon.CheckedChanged
        If radioDelimSemiColon.Checked Then
            strDelimiter = ";"
            RedrawColumns()
        End If
    End Sub

    Private Sub radioDelimTab_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioDelimTab.CheckedChanged
        If radioDelimTab.Checked Then
            strDelimiter = vbTab
            RedrawColumns()
        End If
    End Sub

    Private Sub ListView_ColumnReordered(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnReorderedEventArgs)
        RedrawColumns()
    End Sub

    Private Sub chksSkipLineOne_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chksSkipLineOne.CheckedChanged
        ' Rebuilds the columns and Count whenever the header line is included or skipped.
        RedrawColumns()
    End Sub

    Private Sub bttnReload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnReload.Click
        ' Rereads the file but keeps the current delimiter and column choices, because detection
        ' runs only in the Filename setter.
        SetData(IO.File.ReadAllLines(_filename))
    End Sub

    Private Sub bttnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub bttnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnImport.Click
        ' Columns are stored in order 1 to 7, so if two combo boxes choose the same field, the
        ' later column's values replace the earlier ones.
        SetaList(cmboCol1, txtCol1)
        SetaList(cmboCol2, txtCol2)
        SetaList(cmboCol3, txtCol3)
        SetaList(cmboCol4, txtCol4)
        SetaList(cmboCol5, txtCol5)
        SetaList(cmboCol6, txtCol6)
        SetaList(cmboCol7, txtCol7)
        ' Setting DialogResult closes the form when it is shown modally, and the caller then reads
        ' the stored values through the properties.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub SetaList(ByVal cmbo As ComboBox, ByVal txt As TextBox)
        ' Splitting CrLf-joined text on CrLf gives one entry per line, and the trailing CrLf
        ' adds one empty entry at the end.
        Dim sep() As String = {vbCrLf}

        ' The selected index, not the combo text, picks the target array: 0 Name, 1 Description, 2
        ' Latitude, 3 Longitude, 4 Host Name, 5 Group, 6 Contact, 7 Tower Height. Any other index,
        ' such as -1 for no selection, stores nothing. The text box contents are what get stored,
        ' so edits made there are imported.
        If cmbo.SelectedIndex = 0 Then
            txtName = txt.Text.Split(sep, StringSplitOptions.None)
            ' Description then shares Name's array. A later column set to Description replaces it,
            ' while an earlier one is overwritten here.
            If chkNameAsDescription.Checked Then txtDescription = txtName

        ElseIf cmbo.SelectedIndex = 1 Then
            txtDescription = txt.Text.Split(sep, StringSplitOptions.None)

        ElseIf cmbo.SelectedIndex = 2 Then
            txtLatitude = txt.Text.Split(sep, StringSplitOptions.None)

        ElseIf cmbo.SelectedIndex = 3 Then
            txtLongitude = txt.Text.Split(sep, StringSplitOptions.None)

        ElseIf cmbo.SelectedIndex = 4 Then
            txtHostName = txt.Text.Split(sep, StringSplitOptions.None)

        ElseIf cmbo.SelectedIndex = 5 Then
            txtGroup = txt.Text.Split(sep, StringSplitOptions.None)

        ElseIf cmbo.SelectedIndex = 6 Then
            txtContact = txt.Text.Split(sep, StringSplitOptions.None)

        ElseIf cmbo.SelectedIndex = 7 Then
            txtTowerHeight = txt.Text.Split(sep, StringSplitOptions.None)

        End If
    End Sub

    Private Sub pnlTitleBar_MouseDown(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles pnlTitleBar.MouseDown, lblTitleBar.MouseDown

        ' Storing the form bounds and the cursor's screen position at mouse down lets MouseMove
        ' place the form by the distance moved. Screen coordinates keep working when the pointer
        ' leaves the panel.
        FormLocation = Bounds                                                   'Capture the current location of the form before it is moved
        MouseDwnScreen.X = Windows.Forms.Cursor.Position.X                      'Capture the current mouse location on the screen to figure out how much to move the form
        MouseDwnScreen.Y = Windows.Forms.Cursor.Position.Y                      'Capture the current mouse location on the screen to figure out how much to move the form
        MouseMovement = MouseMovements.Moving
    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles pnlTitleBar.MouseMove, lblTitleBar.MouseMove
        Dim MouseNow As New Point(Windows.Forms.Cursor.Position.X, Windows.Forms.Cursor.Position.Y)     'Capture the current location of the mouse on the screen
        If MouseMovement = MouseMovements.Moving Then                           'Moving the form
            If WindowState = FormWindowState.Maximized Then
                WindowState = FormWindowState.Normal
            End If
            ' Adds the cursor's movement to the starting position. With Left at 100, a mouse-down
            ' X of 500 and a current X of 530, Left becomes 100 - (500 - 530) = 130.
            Left = FormLocation.Left - (MouseDwnScreen.X - MouseNow.X)          'Move the form according to the distance the mouse has moved
            Top = FormLocation.Top - (MouseDwnScreen.Y - MouseNow.Y)
        End If
    End Sub

    Private Sub pnlTitleBar_MouseUp(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles pnlTitleBar.MouseUp, lblTitleBar.MouseUp
        ' Resets the cursor and ends the drag, so later mouse moves over the title bar no longer
        ' move the form.
        Cursor = System.Windows.Forms.Cursors.Default
        MouseMovement = MouseMovements.None
    End Sub

    Private Sub bttnCloseApplication_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCloseApplication.Click
        Me.Close()                                                              'Close the form
    End Sub

    Private Sub Panel_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint
        ' Runs on every paint of Panel1, so the outline is drawn again whenever the panel
        ' repaints.
        OutlinePanel(e.Graphics, Panel1, 2, 2, 2, 2)
    End Sub
End Class
