''' <summary>
''' Builds a picker with one button per entry in terminal_screen.UDItemList, each labelled with the
''' matching stock description and tagged with the item id. Load sizes the buttons first: every
''' button gets the widest width and a shared height. It then places them in a two-column grid by
''' key, sizes the form to fit, and positions it near the right edge of terminal_screen, vertically
''' centred. A click passes the tag through terminal_screen.txt_input into scanned("id"), and the
''' form closes only when the settings flag ud_auto_close is set.
''' </summary>
Public Class item_select

    Dim i As Integer
    Dim HorizontalMargin As Integer = 5
    Dim VerticalMargin As Integer = 5
    Dim RowOffset As Integer

    Private Sub item_select_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'DEFINE BUTTON HEIGHT
        Dim MaxIndex As Integer = 0
        For Each udItem As KeyValuePair(Of Integer, String) In terminal_screen.UDItemList
            If udItem.Key > MaxIndex Then MaxIndex = udItem.Key
        Next

        ' The rows needed are half the highest key, rounded up. For example, MaxIndex 5 gives 3
        ' rows, so a 700 px screen gives 630/3 = 210, then 205 after the margin, which is capped
        ' to 60.
        Dim ButtonHeight As Integer = ((terminal_screen.Height - 70) / (Math.Ceiling((MaxIndex + 1) / 2)))
        ButtonHeight -= VerticalMargin
        If ButtonHeight > 60 Then ButtonHeight = 60

        RowOffset = ButtonHeight + HorizontalMargin

        'DEFINE BUTTONS AND GET LARGEST
        Dim MaxWidth As Integer = 0
        i = 0
        For Each udItem As KeyValuePair(Of Integer, String) In terminal_screen.UDItemList
            i += 1
            ' Single quotes are doubled so the id stays a valid literal in the DataTable filter;
            ' an id with no stock row makes drStk(0) throw.
            Dim drStk As DataRow() = terminal_screen.ds.Tables("stock").Select("item_id='" & udItem.Value.Replace("'", "''") & "'")
            Dim newButton As New Button
            With newButton
                .AutoSize = True
                .Text = drStk(0).Item("item_description")
                .Tag = udItem.Value
                .TabIndex = udItem.Key
                .BackColor = Color.RoyalBlue
                .ForeColor = Color.White
                .FlatStyle = Windows.Forms.FlatStyle.Flat
                Dim f As New Font("Arial", 9.75, FontStyle.Bold, GraphicsUnit.Point)
                .Font = f
                AddHandler newButton.Click, New EventHandler(AddressOf ClickHandler)
            End With
            Me.Controls.Add(newButton)
        Next


        ' These passes cover every control on the form, not only the added buttons.
        For Each c As Control In Me.Controls
            If c.Width > MaxWidth Then MaxWidth = c.Width
        Next

        For Each c As Control In Me.Controls
            c.Width = MaxWidth
            c.Height = ButtonHeight
        Next

        Dim Row As Integer
        Dim Col As Integer
        Dim MaxRow As Integer = 0
        For Each c As Control In Me.Controls
            ' Even keys go to column 1 and odd keys to column 2: key 4 gives Col 1, Row 3, and key
            ' 3 gives Col 2, Row 2.
            If (c.TabIndex + 1) Mod 2 Then
                Col = 1
            Else
                Col = 2
            End If
            Row = Math.Ceiling((c.TabIndex + 1) / 2)
            If Row > MaxRow Then MaxRow = Row
            c.Location = New Point(5 + HorizontalMargin * Col + (Col - 1) * MaxWidth,
                                   5 + VerticalMargin + (Row - 1) * RowOffset)
        Next


        Me.Width = 2 * MaxWidth + 3 * HorizontalMargin + 10
        Me.Height = (RowOffset * MaxRow) + VerticalMargin + 10

        'LOCATION
        Dim myLocation As Point
        myLocation.X = terminal_screen.Width - Me.Width - 5 + terminal_screen.Location.X
        myLocation.Y = (terminal_screen.Height / 2) - (Me.Height / 2) + terminal_screen.Location.Y
        Me.Location = myLocation

        'SIZING
        Me.MinimumSize = Me.Size
        Me.MaximumSize = Me.Size

    End Sub

    Sub ClickHandler(ByVal sender As Object, ByVal e As EventArgs)

        terminal_screen.txt_input.Text = sender.Tag
        terminal_screen.scanned("id")

        If terminal_screen.ds.Tables("settings").Rows(0).Item("ud_auto_close") = True Then
            terminal_screen.txt_input.Clear()
            Me.Close()
            Me.Dispose()
        End If

    End Sub

    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click

        terminal_screen.txt_input.Clear()
        Me.Close()
        Me.Dispose()

    End Sub


End Class
