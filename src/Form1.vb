' A serial-port remote for two TV brands: each button or slider handler picks a fixed byte frame
' by the brand string in TV_selected and writes it to SerialPort1. Replies arrive in
' SerialPort1_DataReceived, which stores them in TV_answer; the click handlers then sleep on the
' UI thread and copy TV_answer into Answer_Box. At load the port and brand come from data.ini, the
' detected ports fill COM_Select_Box and the port is opened. Every change of port or brand is
' written back to the ini file, and both are saved again when the form closes.
Imports System.IO
Imports System.IO.Ports
Public Class Form1
    Dim PON_FAKE() As Byte = {&H2, &H50, &H50, &H4E, &H3} '<STX> PPON <ETX>
    Dim PON() As Byte = {&H2, &H50, &H4F, &H4E, &H3} '<STX> PON <ETX>
    Dim POF() As Byte = {&H2, &H50, &H4F, &H46, &H3} '<STX> POF <ETX>
    ''' <summary>
    ''' AVL and VOLM are rebuilt in TrackBar1_Scroll before every write, so the digit bytes taken
    ''' here when the form is built are never sent.
    ''' </summary>
    Dim AVL() As Byte = {&H2, &H41, &H56, &H4C, &H3A, Volume_Digit_1, Volume_Digit_2, &H3} '<STX> AVL:Volume_digits <ETX>
    Dim Mute_1() As Byte = {&H2, &H41, &H4D, &H54, &H3A, &H31, &H3} '<STX> AMT:1 <ETX>
    Dim Mute_0() As Byte = {&H2, &H41, &H4D, &H54, &H3A, &H30, &H3} '<STX> AMT:0 <ETX>
    Dim POWR_ON() As Byte = {&H50, &H4F, &H57, &H52, &H31, &H20, &H20, &H20, &HD}
    Dim POWR_OFF() As Byte = {&H50, &H4F, &H57, &H52, &H30, &H20, &H20, &H20, &HD}
    Dim RSPW_1() As Byte = {&H52, &H53, &H50, &H57, &H31, &H20, &H20, &H20, &HD}
    Dim Mute_1_Sharp() As Byte = {&H4D, &H55, &H54, &H45, &H31, &H20, &H20, &H20, &HD}
    Dim Mute_2_Sharp() As Byte = {&H4D, &H55, &H54, &H45, &H32, &H20, &H20, &H20, &HD}
    Dim VOLM() As Byte = {&H56, &H4F, &H4C, &H4D, Volume_Digit_1, Volume_Digit_2, &H20, &H20, &HD}
    Dim Volume As Integer
    ''' <summary>
    ''' Volume_Digit_1 and Volume_Digit_2 hold character codes of the volume's decimal digits, not
    ''' the digit values.
    ''' </summary>
    Dim Volume_Digit_1 As Integer
    Dim Volume_Digit_2 As Integer
    Dim Port_selected As String
    Dim TV_selected As String
    Dim Port_names_listing() As String
    ''' <summary>
    ''' TV_answer is written on the serial port's event thread and read by the click handlers on the
    ''' UI thread, and it keeps the last reply until another one arrives.
    ''' </summary>
    Dim TV_answer As String
    ''' <summary>
    ''' Longer than the 300 ms wait in SerialPort1_DataReceived, so a reply to the command just sent
    ''' can be stored before the click handler reads TV_answer.
    ''' </summary>
    Dim Pause_time_ms As Integer = 600
    Public IniPath As String = Application.StartupPath & "\data.ini"
    Public Filename As String = Path.GetFileName(IniPath)
    Public objIniFile As New IniFile(IniPath)


    ''' <summary>
    ''' The port is closed before both choices are saved.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SerialPort1.Close()
        objIniFile.WriteString("Settings", "Port_selected", Port_selected)
        objIniFile.WriteString("Settings", "TV_selected", TV_selected)

    End Sub


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If File.Exists(IniPath) Then
            Port_selected = objIniFile.GetString("Settings", "Port_selected", "(none)")
            TV_selected = objIniFile.GetString("Settings", "TV_selected", "(none)")
        Else
            'Create the ini file
            objIniFile.WriteString("Settings", "Port_selected", "")
            objIniFile.WriteString("Settings", "TV_selected", "")
            ' TV_selected is left Nothing here, and in VB Nothing = "" is True, so the default
            ' brand below still applies.
            Port_selected = ""
        End If
        Serial_Port_Detection()
        ' An ini value that matches no TV_Box entry selects nothing and keeps TV_selected
        ' unchanged, so the handlers match no brand and send nothing.
        If TV_selected = "" Then
            TV_selected = "Sharp"
            TV_Box.SelectedItem = TV_selected
        Else
            TV_Box.SelectedItem = TV_selected
        End If
        ' Starts the 10 ms polling that mirrors the slider into the progress bar.
        Timer1.Interval = 10
        Timer1.Enabled = True
        ' If the saved port is in the list, this raises COM_Select_Box_SelectedIndexChanged, which
        ' closes the port, reopens it and saves the port again.
        COM_Select_Box.SelectedItem = Port_selected

    End Sub

    Sub Serial_Port_Detection() ' fonction qui permettra de détecter tous les ports séries valides et dynamiquement
        Port_names_listing = SerialPort.GetPortNames() ' la liste des Ports séries valides (Port1, Port2, Port3,...)
        For n As Integer = 0 To Port_names_listing.Length - 1 ' boucle qui parcourt tous les ports séries détectés au démarrage
            COM_Select_Box.Items.Add(Port_names_listing(n)) ' Met tous les ports trouvés dans la combobox de choix des ports
        Next n
        ' With no ports the port is never opened, and later writes to SerialPort1 will throw.
        If Port_names_listing.Length = 0 OrElse Port_names_listing(0) = "" Then
            MsgBox("Aucun port détecté!")
        Else 'ok ports détectés!

            If Port_selected = "" Then
                Port_selected = Port_names_listing(0) 'port par defaut = premier port
            Else
                ' Reached only when the ini file existed, so this rereads the same saved value.
                Port_selected = objIniFile.GetString("Settings", "Port_selected", "(none)")
            End If
            ' Errors from opening, such as a saved port that no longer exists or one in use, are
            ' reported by Open_com_port, so the form still loads.
            Try
                Open_com_port()
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub Allumer_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Allumer_Button.Click

        Select Case TV_selected
            Case "Panasonic"
                SerialPort1.Write(PON, 0, PON.Length)
            Case "Sharp"
                SerialPort1.Write(POWR_ON, 0, POWR_ON.Length)
        End Select
        ' Blocks the UI thread so that DataReceived has time to fill TV_answer.
        Threading.Thread.Sleep(Pause_time_ms)
        If TV_answer = "" Then
        Else
            Answer_Box.Text = TV_answer
        End If

    End Sub

    Private Sub Eteindre_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Eteindre_button.Click
        ' Bytes already waiting in the port are read into TV_answer before the off command goes
        ' out.
        TV_answer = SerialPort1.ReadExisting()

        Select Case TV_selected
            Case "Panasonic"
                SerialPort1.Write(POF, 0, POF.Length)
            Case "Sharp"
                SerialPort1.Write(POWR_OFF, 0, POWR_OFF.Length)
        End Select
        Threading.Thread.Sleep(Pause_time_ms) ' should wait for a response
        If TV_answer = "" Then ' si la string est vide
        Else
            Answer_Box.Text = TV_answer
        End If

    End Sub

    ''' <summary>
    ''' The mute state is held only in the button text: "MUTE OFF" sends the mute-on frame and "MUTE
    ''' ON" sends the other one, while any other text sends nothing.
    ''' </summary>
    Private Sub Mute_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mute_Button.Click
        Select Case TV_selected
            Case "Panasonic"
                If Mute_Button.Text = "MUTE OFF" Then
                    Mute_Button.Text = "MUTE ON"
                    Mute_Button.ForeColor = Color.Red
                    SerialPort1.Write(Mute_1, 0, Mute_1.Length)
                ElseIf Mute_Button.Text = "MUTE ON" Then
                    Mute_Button.Text = "MUTE OFF"
                    Mute_Button.ForeColor = Color.Green
                    SerialPort1.Write(Mute_0, 0, Mute_0.Length)
                End If
            Case "Sharp"
                If Mute_Button.Text = "MUTE OFF" Then
                    Mute_Button.Text = "MUTE ON"
                    Mute_Button.ForeColor = Color.Red
                    SerialPort1.Write(Mute_1_Sharp, 0, Mute_1_Sharp.Length)
                ElseIf Mute_Button.Text = "MUTE ON" Then
                    Mute_Button.Text = "MUTE OFF"
                    Mute_Button.ForeColor = Color.Green
                    SerialPort1.Write(Mute_2_Sharp, 0, Mute_2_Sharp.Length)
                End If
        End Select
        Threading.Thread.Sleep(Pause_time_ms)
        If TV_answer = "" Then ' si la string est vide
        Else
            Answer_Box.Text = TV_answer
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Both controls have Maximum 60, so the slider value always fits the bar.
        ProgressBar1.Value = TrackBar1.Value
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll

        Volume = TrackBar1.Value
        ' Volume is turned into text, and each character's code is taken: for 25, digit 1 is
        ' Asc("2") = 50 and digit 2 is Asc("5") = 53.
        Volume_Digit_1 = Asc(Mid(Volume, 1, 1))
        Try
            ' For a single-digit volume Mid returns an empty string and Asc throws, so
            ' Volume_Digit_2 becomes a leading "0".
            Volume_Digit_2 = Asc(Mid(Volume, 2, 1))
        Catch ex As Exception
            Volume_Digit_2 = Asc("0")
        End Try
        Select Case TV_selected
            Case "Panasonic"
                ' For 0 to 9 the "0" is placed first, followed by the real digit: 9 sends 48
                ' then 57.
                If Volume > 9 Then
                    AVL = {&H2, &H41, &H56, &H4C, &H3A, Volume_Digit_1, Volume_Digit_2, &H3} '<STX> AVL:Volume_digits <ETX>
                Else
                    AVL = {&H2, &H41, &H56, &H4C, &H3A, Volume_Digit_2, Volume_Digit_1, &H3} '<STX> AVL:Volume_digits <ETX>
                End If
                SerialPort1.Write(AVL, 0, AVL.Length)
            Case "Sharp"
                If Volume > 9 Then
                    VOLM = {&H56, &H4F, &H4C, &H4D, Volume_Digit_1, Volume_Digit_2, &H20, &H20, &HD}
                Else
                    VOLM = {&H56, &H4F, &H4C, &H4D, Volume_Digit_2, Volume_Digit_1, &H20, &H20, &HD}
                End If
                SerialPort1.Write(VOLM, 0, VOLM.Length)
        End Select

    End Sub

    Private Sub COM_Select_Box_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COM_Select_Box.SelectedIndexChanged
        SerialPort1.Close()
        ' Every entry from the fifth on reopens the port like the first four.
        Select Case COM_Select_Box.SelectedIndex
            Case 0
                Port_selected = COM_Select_Box.SelectedItem
                Open_com_port()
            Case 1
                Port_selected = COM_Select_Box.SelectedItem
                Open_com_port()
            Case 2
                Port_selected = COM_Select_Box.SelectedItem
                Open_com_port()
            Case 3
                Port_selected = COM_Select_Box.SelectedItem
                Open_com_port()
            Case Is >= 4
                Port_selected = COM_Select_Box.SelectedItem
                Open_com_port()
        End Select
        objIniFile.WriteString("Settings", "Port_selected", Port_selected)
    End Sub

    Sub Open_com_port()
        ' 9600 baud, 8 data bits, no parity and one stop bit. A port that is missing or busy is
        ' reported and left closed.
        SerialPort1.PortName = Port_selected
        SerialPort1.BaudRate = 9600
        SerialPort1.DataBits = 8
        SerialPort1.Parity = Parity.None
        SerialPort1.StopBits = StopBits.One
        Try
            SerialPort1.Open()
        Catch ex As Exception
            MsgBox("Impossible d'ouvrir le port " & Port_selected & " : " & ex.Message)
        End Try
    End Sub

    Private Sub TV_Box_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TV_Box.SelectedIndexChanged
        ' The strings set here must match the Case labels in the command handlers exactly.
        Select Case TV_Box.SelectedIndex
            Case 0
                TV_selected = "Panasonic"
            Case 1
                TV_selected = "Sharp"
        End Select
        objIniFile.WriteString("Settings", "TV_selected", TV_selected)
    End Sub

    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        ' Waits so that the rest of a reply split across several reads arrives, and ReadExisting
        ' then returns it in one string.
        System.Threading.Thread.Sleep(300)
        TV_answer = SerialPort1.ReadExisting()
    End Sub

End Class
