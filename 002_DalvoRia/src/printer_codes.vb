''' <summary>
''' Maps the printer model named in the first row of terminal_screen's settings table to the command
''' strings and drawer-status settings held in this module's public fields. get_printer_codes runs a
''' series of independent If tests rather than an If/ElseIf chain, so every block whose names match
''' assigns the fields, and the last matching block wins. The codes are stored as comma-separated
''' decimal numbers, and the fields keep their values between calls.
''' </summary>
Module printer_codes
    ''' <summary>
    ''' All four code strings start as "0", the status bit as 0 and inversion as False. They stay
    ''' that way until some model block matches, because get_printer_codes never resets them.
    ''' </summary>
    Public cut_code As String = "0"
    Public open_code As String = "0"
    Public status_code As String = "0"
    Public startup_code As String = "0"
    Public drawer_status_bit As Integer = 0
    Public drawer_logic_invert As Boolean = False

    ''' <summary>
    ''' The settings table must exist with at least one row and a printer_model column, because
    ''' every test indexes Rows(0) directly. A model that matches no name leaves all six fields as
    ''' they were, including values set by an earlier call for a different model.
    ''' </summary>
    Public Sub get_printer_codes()
        Dim tmp As Boolean


        'Citizen IDP-32xx
        tmp = terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Citizen CBM-230" Or _
                terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Citezen iDP-3210" Or _
                terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Citizen iDP-3240" Or _
                terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Citizen CBM-1000"

        ' The first five blocks share cut_code, status_code, a status bit of 4 and no inversion,
        ' and differ only in open_code; the fourth and fifth blocks are identical.
        If tmp = True Then
            cut_code = "27,105" '- should do a partial cut
            open_code = "27,112,0,50,250"
            status_code = "16,4,1"
            drawer_status_bit = 4
            drawer_logic_invert = False
        End If

        'Citizen IDP-33xx
        'Citizen IDP-34xx
        tmp = terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Citizen iDP-33xx" Or _
                terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Citezen iDP-34xx" Or _
                terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Star TSP100"

        ' One name in this test is also tested on its own further down. For that model the later
        ' block overrides this one, ending with cut_code "27,100,48", status_code "5", bit &H80
        ' and inverted logic.
        If tmp = True Then
            cut_code = "27,105" '- should do a partial cut
            open_code = "7"
            status_code = "16,4,1"
            drawer_status_bit = 4
            drawer_logic_invert = False
        End If

        'Epson TM-U295
        'Epson TM-H6000
        tmp = terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Epson TM-U295" Or _
                terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Epson TM-H6000"

        If tmp = True Then
            cut_code = "27,105" '- should do a partial cut
            open_code = "27,112,48,55,121"
            status_code = "16,4,1"
            drawer_status_bit = 4
            drawer_logic_invert = False
        End If

        'Epson Tm-T88II
        'Epson Tm-T88III
        'Epson TM-U375
        'Samsung SRP270
        'https://www.payzone.co.uk/media/356591/ADL_User_Guide.pdf
        tmp = terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Epson TM-T88II" Or _
                terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Epson TM-T88III" Or _
                 terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Epson TM-U375" Or _
                terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Samsung SRP270" Or _
                terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Samsung SRP350"

        If tmp = True Then
            cut_code = "27,105" '- should do a partial cut
            open_code = "27,112,0,25,250"
            status_code = "16,4,1"
            drawer_status_bit = 4
            drawer_logic_invert = False
        End If


        'Epson Tm-T88IV
        'Samsung SRP270A
        tmp = terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Epson TM-T88IV" Or _
                terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Samsung SRP270A"

        If tmp = True Then
            cut_code = "27,105" '- should do a partial cut
            open_code = "27,112,0,25,250"
            status_code = "16,4,1"
            drawer_status_bit = 4
            drawer_logic_invert = False
        End If

        'Epson TM-U210D
        tmp = terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Epson TM-U210D"

        If tmp = True Then
            ' Only this block uses a cut_code different from the first five, written in the same
            ' five-number form as its open_code.
            cut_code = "27,112,0,75,250"
            open_code = "27,112,0,25,250"
            status_code = "16,4,1"
            drawer_status_bit = 4
            drawer_logic_invert = False
        End If

        'Star TSP100
        tmp = terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Star TSP100"

        ' The last three blocks switch to a single-number status_code, a status bit of &H80
        ' instead of 4, and drawer_logic_invert True.
        If tmp = True Then
            cut_code = "27,100,48"
            open_code = "7"
            status_code = "5"
            drawer_status_bit = &H80
            drawer_logic_invert = True
        End If

        'Star TSP generic
        'https://www.starmicronics.co.uk/support/Drivers/Documents/UserManuals/Star_Line_Mode_Command_Specification_Rev1.40.pdf
        tmp = terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Star TSP (Various)"

        If tmp = True Then
            cut_code = "27,100,48"
            open_code = "27,7,11,55,7" 'NB not the same as above! There are two different formats for opening the drawer
            status_code = "5"
            drawer_status_bit = &H80
            drawer_logic_invert = True
        End If


        'Star TSP600
        'https://www.starmicronics.co.uk/support/Drivers/Documents/UserManuals/Star_Line_Mode_Command_Specification_Rev1.40.pdf
        tmp = terminal_screen.ds.Tables("settings").Rows(0).Item("printer_model") = "Star TSP600"

        If tmp = True Then
            ' Differs from the two blocks above only in the last number of cut_code.
            cut_code = "27,100,51" ' Partial cut
            open_code = "7"
            status_code = "5"
            drawer_status_bit = &H80
            drawer_logic_invert = True
        End If

    End Sub

End Module
