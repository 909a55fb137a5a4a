''' <summary>
''' Lets the user rearrange the keys of one UD key group by dragging buttons around a two-column
''' grid, then saves the new positions to the stock table. Load reads each stock row's item_udkey
''' through GetUDAssignment and keeps the entries for SelectedSet and SelectedUDKey. It creates one
''' button per item, with the slot number in TabIndex and the item_id in Tag. The mouse handlers
''' share the drag fields; on release, SnapToGrid maps the drop point to a slot and SwapKeys
''' exchanges the two buttons' positions and slot numbers. Saving writes each button's TabIndex back
''' through AddUDAssignment and updates the database through the admin screen's adapter.
''' </summary>
Public Class UDLayout

#Region "Declarations"
    ''' <summary>
    ''' Must be set before Load runs. Load passes SelectedSet to GetUDAssignment and keeps only
    ''' entries whose group element equals SelectedUDKey, and save passes both to AddUDAssignment.
    ''' </summary>
    Friend SelectedSet As Integer
    Friend SelectedUDKey As Integer

    ''' <summary>
    ''' DownHandler sets this, MoveHandler reads it and UpHandler clears it, so a button moves only
    ''' between a press and its release.
    ''' </summary>
    Private DragActive As Boolean = False
    Private MouseOffsetX As Integer
    Private MouseOffsetY As Integer
    ''' <summary>
    ''' Location of the pressed button before the drag, used by SnapToGrid to put it back when the
    ''' drop point is not a valid slot.
    ''' </summary>
    Private StartPoint As New Point()
    ''' <summary>
    ''' Vertical distance between row tops; with buttons 30 pixels high this leaves a 5 pixel gap.
    ''' Load places buttons and SnapToGrid recognises rows from these three values, so changing one
    ''' changes both.
    ''' </summary>
    Private RowOffset As Integer = 35
    Private VerticalMargin As Integer = 5
    Private HorizontalMargin As Integer = 5
    ''' <summary>
    ''' Width of the widest button, set in Load; the second column starts at 2 * HorizontalMargin +
    ''' MaxWidth.
    ''' </summary>
    Private MaxWidth As Integer
    ''' <summary>
    ''' Holds the same point as StartPoint; SwapKeys moves the displaced button here so the two
    ''' buttons trade places.
    ''' </summary>
    Private PressedKeyPoint As New Point()

#End Region

#Region "Form Controls"
    Private Sub UDLayout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim UDKeyList As New SortedList(Of Integer, String) 'Calculated starting layout of UD keys

        For Each stock As DataRow In DalvoRia.admin_screen.ds.Tables("stock").Rows 'Populate array with starting UD key layout

            ' "-1" marks an item with no UD assignment, so it is not parsed.
            If Not stock.Item("item_udkey") = "-1" Then

                ' Element 1 of the returned array is compared with the group and element 2 is used
                ' as the slot number; Nothing means the item has no entry for SelectedSet.
                Dim UD As Array = GetUDAssignment(stock.Item("item_udkey"), SelectedSet)

                If Not IsNothing(UD) Then 'Check UDKey exists at item level

                    If UD(1) = SelectedUDKey Then ' Is it a key belonging to the selected key group?

                        ' Keyed by slot, so the SortedList yields buttons in ascending slot order;
                        ' Add throws if two items claim the same slot in the group.
                        UDKeyList.Add(UD(2), stock.Item("item_id"))

                    End If

                End If

            End If

        Next

        If UDKeyList.Count = 0 Then 'Selected UD Key group has no entries.

            MsgBox("The selected key group is empty." & vbNewLine & vbNewLine & "To add items to this group select the required item(s) in the stock manager and select the key group you wish to add them to.", MsgBoxStyle.Information)
            Me.Close()

        End If

        Dim UDIndex As Integer = 0

        For Each UDKey As KeyValuePair(Of Integer, String) In UDKeyList 'Step through ordered keys and add them to the layout panel

            UDIndex += 1
            ' Looks up the item's description by id; indexing (0) relies on the item_id found in
            ' the first loop still being in the table.
            Dim UDName As String = DalvoRia.admin_screen.ds.Tables("stock").Select("item_id='" & UDKey.Value & "'")(0).Item("item_description")

            Dim UDButton As New Button()

            UDButton.AutoSize = True
            UDButton.Text = UDName
            ' SnapToGrid, SwapKeys and save all read these two properties rather than a separate
            ' list, so TabIndex is the only record of a button's slot.
            UDButton.Tag = UDKey.Value
            UDButton.TabIndex = UDKey.Key
            UDButton.BackColor = Color.RoyalBlue
            UDButton.ForeColor = Color.White
            Dim KeyFont As New Font("Arial", 9.75, FontStyle.Bold, GraphicsUnit.Point)
            UDButton.Font = KeyFont
            UDButton.Height = 30

            AddHandler UDButton.Click, AddressOf ClickHandler
            AddHandler UDButton.MouseDown, AddressOf DownHandler
            AddHandler UDButton.MouseMove, AddressOf MoveHandler
            AddHandler UDButton.MouseUp, AddressOf UpHandler

            Me.Panel.Controls.Add(UDButton)

        Next

        ' Widths are equalised after AutoSize has sized every button to its text, so every cell of
        ' the grid is MaxWidth wide.
        MaxWidth = 0 ' Sets the width of the widest button in the panel

        For Each ctl As Control In Me.Panel.Controls
            If ctl.Width > MaxWidth Then
                MaxWidth = ctl.Width
            End If
        Next

        For Each ctl As Control In Me.Panel.Controls 'Set width of all keys to equal width of widest key

            ctl.Width = MaxWidth

        Next

        'Redraw screen
        Dim rowcount As Integer
        For Each ctl As Control In Me.Panel.Controls

            Dim NewColumn As Integer
            Dim NewRow As Integer

            ' Even slots go to column 1 and odd slots to column 2, and the row is
            ' ceiling((slot+1)/2). For slot 5, 6 mod 2 = 0 gives column 2 and ceiling(6/2) = 3
            ' gives row 3, so with MaxWidth 100 the button sits at (110, 75).
            If (ctl.TabIndex + 1) Mod 2 = 1 Then
                NewColumn = 1
            Else
                NewColumn = 2
            End If
            NewRow = Math.Ceiling((ctl.TabIndex + 1) / 2)

            ' rowcount ends as the highest row used, which sizes the panel below.
            If NewRow > rowcount Then
                rowcount = NewRow
            End If

            ctl.Location = New Point(HorizontalMargin * NewColumn + (NewColumn - 1) * MaxWidth, VerticalMargin + (NewRow - 1) * RowOffset)

        Next

        ' Two columns plus three margins wide, and one RowOffset per row plus the top margin high;
        ' the form adds 130 pixels for its other controls.
        Me.Panel.Width = 2 * MaxWidth + 3 * HorizontalMargin
        Me.Panel.Height = RowOffset * rowcount + VerticalMargin
        Me.Height = Me.Panel.Height + 130

        ' The form is never narrower than 385 pixels; the panel is then centred horizontally in
        ' whatever width results.
        If Me.Panel.Width < 355 Then

            Me.Width = 355 + 30

        Else

            Me.Width = Me.Panel.Width + 35

        End If

        'Rescale form and reposition UD keys panel accordingly
        Dim newX As Integer = Me.Width / 2 - Me.Panel.Width / 2 - 7
        Me.Panel.Location = New Point(newX, Me.Panel.Location.Y)

        ' Pinning both sizes to the computed size stops the form from being resized away from the
        ' layout.
        Me.MinimumSize = Me.Size
        Me.MaximumSize = Me.Size

        Me.CenterToParent()

    End Sub

    Public Sub ClickHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Both points record where the button was before dragging; StartPoint is used to revert it
        ' and PressedKeyPoint to relocate a displaced button.
        PressedKeyPoint.X = sender.Location.X
        PressedKeyPoint.Y = sender.Location.Y

        StartPoint = sender.Location

        ' The offset is cursor screen position minus form position minus button position.
        ' MoveHandler subtracts the same terms, so at first the new location equals the old one,
        ' and afterwards the button moves by exactly the cursor's movement whatever the title bar
        ' and panel offsets are.
        MouseOffsetX = Cursor.Position.X - (Me.Location.X + sender.Location.X)
        MouseOffsetY = Cursor.Position.Y - (Me.Location.Y + sender.Location.Y)
        ' Bringing the dragged button to the front draws it above the buttons it passes over.
        ' Green marks it as being dragged until UpHandler restores royal blue.
        sender.BringToFront()
        sender.BackColor = Color.Green
        DragActive = True

    End Sub

    Private Sub MoveHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If DragActive Then

            Dim newLoc As New Point(Cursor.Position.X - Me.Location.X - MouseOffsetX, Cursor.Position.Y - Me.Location.Y - MouseOffsetY)
            sender.Location = newLoc

        End If

    End Sub

    Private Sub UpHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        DragActive = False
        sender.BackColor = Color.RoyalBlue
        ' Snapping runs on every release, including a plain click with no movement; then the drop
        ' point is the button's own slot.
        SnapToGrid(sender)

    End Sub

    ''' <summary>
    ''' Maps the drop point to a grid slot, allowing 10 pixels either side of each column's X and
    ''' each row's Y, for up to 15 rows (slots 0 to 29). Column 1 row r gives slot 2(r-1) and column
    ''' 2 row r gives slot 2(r-1)+1, matching the placement in Load. Any point outside every window
    ''' sends the button back to StartPoint.
    ''' </summary>
    Private Sub SnapToGrid(ByVal UD As Button)

        Dim newloc As New Point()
        Dim PlacedKey As Integer
        Dim ReplacedKey As Integer

        PlacedKey = UD.TabIndex

        Select Case UD.Location.X

            ' Select Case ranges with To are inclusive, so column 1 accepts X from -5 to 15.
            ' Example with MaxWidth 100 dropped at (12, 73): X is in column 1 and 73 is in row 3's
            ' window of 65 to 85, so the button snaps to (5, 75) as slot 4.
            Case HorizontalMargin - 10 To HorizontalMargin + 10 'Column1

                newloc.X = HorizontalMargin
                Select Case UD.Location.Y

                    ' Slot 0 cannot be a drop target; a button dropped on it always returns to
                    ' where it started.
                    Case VerticalMargin - 10 To VerticalMargin + 10 'Row1

                        UD.Location = StartPoint
                        Exit Sub

                    Case VerticalMargin + RowOffset - 10 To VerticalMargin + RowOffset + 10 'Row2

                        newloc.Y = VerticalMargin + RowOffset
                        ReplacedKey = 2

                    Case VerticalMargin + RowOffset * 2 - 10 To VerticalMargin + RowOffset * 2 + 10 'Row3

                        newloc.Y = VerticalMargin + RowOffset * 2
                        ReplacedKey = 4

                    Case VerticalMargin + RowOffset * 3 - 10 To VerticalMargin + RowOffset * 3 + 10 'Row4

                        newloc.Y = VerticalMargin + RowOffset * 3
                        ReplacedKey = 6

                    Case VerticalMargin + RowOffset * 4 - 10 To VerticalMargin + RowOffset * 4 + 10 'Row5

                        newloc.Y = VerticalMargin + RowOffset * 4
                        ReplacedKey = 8

                    Case VerticalMargin + RowOffset * 5 - 10 To VerticalMargin + RowOffset * 5 + 10 'Row6

                        newloc.Y = VerticalMargin + RowOffset * 5
                        ReplacedKey = 10

                    Case VerticalMargin + RowOffset * 6 - 10 To VerticalMargin + RowOffset * 6 + 10 'Row7

                        newloc.Y = VerticalMargin + RowOffset * 6
                        ReplacedKey = 12

                    Case VerticalMargin + RowOffset * 7 - 10 To VerticalMargin + RowOffset * 7 + 10 'Row8

                        newloc.Y = VerticalMargin + RowOffset * 7
                        ReplacedKey = 14

                    Case VerticalMargin + RowOffset * 8 - 10 To VerticalMargin + RowOffset * 8 + 10 'Row9

                        newloc.Y = VerticalMargin + RowOffset * 8
                        ReplacedKey = 16

                    Case VerticalMargin + RowOffset * 9 - 10 To VerticalMargin + RowOffset * 9 + 10 'Row10

                        newloc.Y = VerticalMargin + RowOffset * 9
                        ReplacedKey = 18

                    Case VerticalMargin + RowOffset * 10 - 10 To VerticalMargin + RowOffset * 10 + 10 'Row11

                        newloc.Y = VerticalMargin + RowOffset * 10
                        ReplacedKey = 20

                    Case VerticalMargin + RowOffset * 11 - 10 To VerticalMargin + RowOffset * 11 + 10 'Row12

                        newloc.Y = VerticalMargin + RowOffset * 11
                        ReplacedKey = 22

                    Case VerticalMargin + RowOffset * 12 - 10 To VerticalMargin + RowOffset * 12 + 10 'Row13

                        newloc.Y = VerticalMargin + RowOffset * 12
                        ReplacedKey = 24

                    Case VerticalMargin + RowOffset * 13 - 10 To VerticalMargin + RowOffset * 13 + 10 'Row14

                        newloc.Y = VerticalMargin + RowOffset * 13
                        ReplacedKey = 26

                    Case VerticalMargin + RowOffset * 14 - 10 To VerticalMargin + RowOffset * 14 + 10 'Row15

                        newloc.Y = VerticalMargin + RowOffset * 14
                        ReplacedKey = 28

                    Case Else

                        UD.Location = StartPoint
                        Exit Sub

                End Select

            Case HorizontalMargin * 2 + MaxWidth - 10 To HorizontalMargin * 2 + MaxWidth + 10 'Column2

                newloc.X = HorizontalMargin * 2 + MaxWidth
                Select Case UD.Location.Y

                    Case VerticalMargin - 10 To VerticalMargin + 10 'Row1

                        newloc.Y = VerticalMargin
                        ReplacedKey = 1

                    Case VerticalMargin + RowOffset - 10 To VerticalMargin + RowOffset + 10 'Row2

                        newloc.Y = VerticalMargin + RowOffset
                        ReplacedKey = 3

                    Case VerticalMargin + RowOffset * 2 - 10 To VerticalMargin + RowOffset * 2 + 10 'Row3

                        newloc.Y = VerticalMargin + RowOffset * 2
                        ReplacedKey = 5

                    Case VerticalMargin + RowOffset * 3 - 10 To VerticalMargin + RowOffset * 3 + 10 'Row4

                        newloc.Y = VerticalMargin + RowOffset * 3
                        ReplacedKey = 7

                    Case VerticalMargin + RowOffset * 4 - 10 To VerticalMargin + RowOffset * 4 + 10 'Row5

                        newloc.Y = VerticalMargin + RowOffset * 4
                        ReplacedKey = 9

                    Case VerticalMargin + RowOffset * 5 - 10 To VerticalMargin + RowOffset * 5 + 10 'Row6

                        newloc.Y = VerticalMargin + RowOffset * 5
                        ReplacedKey = 11

                    Case VerticalMargin + RowOffset * 6 - 10 To VerticalMargin + RowOffset * 6 + 10 'Row7

                        newloc.Y = VerticalMargin + RowOffset * 6
                        ReplacedKey = 13

                    Case VerticalMargin + RowOffset * 7 - 10 To VerticalMargin + RowOffset * 7 + 10 'Row8

                        newloc.Y = VerticalMargin + RowOffset * 7
                        ReplacedKey = 15

                    Case VerticalMargin + RowOffset * 8 - 10 To VerticalMargin + RowOffset * 8 + 10 'Row9

                        newloc.Y = VerticalMargin + RowOffset * 8
                        ReplacedKey = 17

                    Case VerticalMargin + RowOffset * 9 - 10 To VerticalMargin + RowOffset * 9 + 10 'Row10

                        newloc.Y = VerticalMargin + RowOffset * 9
                        ReplacedKey = 19

                    Case VerticalMargin + RowOffset * 10 - 10 To VerticalMargin + RowOffset * 10 + 10 'Row11

                        newloc.Y = VerticalMargin + RowOffset * 10
                        ReplacedKey = 21

                    Case VerticalMargin + RowOffset * 11 - 10 To VerticalMargin + RowOffset * 11 + 10 'Row12

                        newloc.Y = VerticalMargin + RowOffset * 11
                        ReplacedKey = 23

                    Case VerticalMargin + RowOffset * 12 - 10 To VerticalMargin + RowOffset * 12 + 10 'Row13

                        newloc.Y = VerticalMargin + RowOffset * 12
                        ReplacedKey = 25

                    Case VerticalMargin + RowOffset * 13 - 10 To VerticalMargin + RowOffset * 13 + 10 'Row14

                        newloc.Y = VerticalMargin + RowOffset * 13
                        ReplacedKey = 27

                    Case VerticalMargin + RowOffset * 14 - 10 To VerticalMargin + RowOffset * 14 + 10 'Row15

                        newloc.Y = VerticalMargin + RowOffset * 14
                        ReplacedKey = 29

                    Case Else

                        UD.Location = StartPoint
                        Exit Sub

                End Select

            Case Else

                UD.Location = StartPoint
                Exit Sub

        End Select

        ' Only slots below the number of buttons are accepted, which treats slots 0 to Count-1 as
        ' the occupied ones; a drop on a higher slot reverts.
        If ReplacedKey < Me.Panel.Controls.Count Then

            UD.Location = newloc
            SwapKeys(PlacedKey, ReplacedKey)

        Else

            UD.Location = StartPoint

        End If

    End Sub

    ''' <summary>
    ''' Swaps slot numbers between the dragged button and the one at ReplacedKey in three passes.
    ''' The value 99 marks the displaced button so the second pass cannot match it again, and 99 is
    ''' above the highest slot SnapToGrid produces. If both keys are equal, the first pass finds the
    ''' dragged button itself and returns it to PressedKeyPoint, and the third pass restores its
    ''' slot, so nothing changes.
    ''' </summary>
    Private Sub SwapKeys(ByVal PlacedKey As Integer, ByVal ReplacedKey As Integer)

        For Each ctl As Control In Me.Panel.Controls
            If ctl.TabIndex = ReplacedKey Then
                ' The displaced button takes the dragged button's original position; SnapToGrid
                ' has already moved the dragged button to the new slot.
                ctl.Location = PressedKeyPoint
                ctl.TabIndex = 99
                Exit For
            End If
        Next

        For Each ctl As Control In Me.Panel.Controls
            If ctl.TabIndex = PlacedKey Then
                ctl.TabIndex = ReplacedKey
                Exit For
            End If
        Next

        For Each ctl As Control In Me.Panel.Controls
            If ctl.TabIndex = 99 Then
                ctl.TabIndex = PlacedKey
                Exit For
            End If
        Next

    End Sub

    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub btn_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click

        ' The command builder supplies the update commands for da_stock so that Update below can
        ' write the changed rows.
        Dim CommandBuilder As New OleDb.OleDbCommandBuilder(DalvoRia.admin_screen.da_stock)

        For Each ctl As Control In Me.Panel.Controls

            ' The button at slot 0 is skipped, so its item's stored assignment is not rewritten.
            If Not ctl.TabIndex = 0 Then

                Dim AssignUDKey As DataRow = DalvoRia.admin_screen.ds.Tables("stock").Select("item_id = '" & ctl.Tag & "'")(0)
                ' AddUDAssignment receives the row's current item_udkey text plus set, group and
                ' new slot, and its return value replaces the stored string.
                AssignUDKey.Item("item_udkey") = AddUDAssignment(AssignUDKey.Item("item_udkey"), SelectedSet, SelectedUDKey, ctl.TabIndex)

            End If

        Next

        ' The message and close run only if Update returns without throwing.
        DalvoRia.admin_screen.da_stock.Update(DalvoRia.admin_screen.ds, "stock")
        MsgBox("UD key layout saved successfully!", MsgBoxStyle.Information)
        Me.Close()

    End Sub

#End Region

End Class
