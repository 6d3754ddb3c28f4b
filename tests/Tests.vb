' Runs Form1 as the program builds it against the TV stand-in (log file in TV_LOG), and IniFile's
' rules. Prints PASS or FAIL for each test and exits with 1 when any fails.
Imports System.IO
Imports System.Reflection
Imports Control_TV_RS232

''' <summary>
''' Runs each named test in turn and turns any exception into a FAIL line that carries its message.
''' The tests drive Form1 only through its controls, found by name, and set combo selections and
''' click buttons as a user would. A timer closes every message box the form raises and counts it in
''' Messages, so a test can check that a warning appeared without blocking. Sent learns what reached
''' the TV by counting lines in the TV program's log before and after an action. All tests share
''' data.ini at the startup path, so each one that needs a known start deletes or rewrites it first.
''' </summary>
Module Tests
    ''' <summary>
    ''' The port the TV program is expected on; Choices_saved and Port_choice compare saved or
    ''' selected ports against it.
    ''' </summary>
    Const TV_port As String = "/dev/ttyUSB0"
    ReadOnly Ini_path As String = Path.Combine(Application.StartupPath, "data.ini")
    ''' <summary>
    ''' Raised only by Close_message; tests read it before and after an action, so exactly one box
    ''' means Before + 1.
    ''' </summary>
    Dim Messages As Integer

    ''' <summary>
    ''' Windows Forms controls, timers and message boxes need a single-threaded apartment.
    ''' </summary>
    <STAThread>
    Sub Main()
        Dim Failed As Integer = 0
        ' Ticks are handled by whichever message loop is running, including a message box's own
        ' loop, so a test blocked in a box resumes once the box is closed.
        Dim Closer As New Timer With {.Interval = 200, .Enabled = True}
        AddHandler Closer.Tick, AddressOf Close_message
        Dim All As New Dictionary(Of String, Action) From {
            {"IniFile: missing file or key gives the default, rewriting a key keeps the others", AddressOf Ini_rules},
            {"Load with no data.ini creates it and chooses Sharp", AddressOf Load_without_ini},
            {"Load with Panasonic and a missing port still opens", AddressOf Load_with_saved_choice},
            {"Choosing brand and port saves them, closing saves both", AddressOf Choices_saved},
            {"Choosing a missing port is reported, the sixth port opens", AddressOf Port_choice},
            {"Allumer and Eteindre send power frames, Answer_Box shows the reply", AddressOf Power},
            {"MUTE toggles text, colour and frame", AddressOf Mute},
            {"Volume slider sends its value, progress bar follows", AddressOf Volume}}
        For Each Test In All
            Try
                Test.Value.Invoke()
                Console.WriteLine("PASS " & Test.Key)
            Catch ex As Exception
                Failed += 1
                Console.WriteLine("FAIL " & Test.Key & ": " & ex.Message)
            End Try
        Next
        Console.WriteLine("{0} passed, {1} failed", All.Count - Failed, Failed)
        Environment.Exit(If(Failed = 0, 0, 1))
    End Sub

    Sub Check(ByVal Condition As Boolean, ByVal What As String)
        If Not Condition Then Throw New Exception(What)
    End Sub

    ''' <summary>Closes each message box that the form shows, and counts it.</summary>
    Sub Close_message(ByVal sender As Object, ByVal e As EventArgs)
        ' Closes at most one non-Form1 form per tick, and Exit For stops enumerating OpenForms
        ' once Close has changed it.
        For Each Open As Form In Application.OpenForms
            If Not TypeOf Open Is Form1 Then
                Messages += 1
                Open.Close()
                Exit For
            End If
        Next
    End Sub

    Function Find(Of T As Control)(ByVal Form As Form, ByVal Name As String) As T
        ' Searches nested containers too; a missing name makes index 0 throw, which the test
        ' reports as FAIL.
        Return CType(Form.Controls.Find(Name, True)(0), T)
    End Function

    Function Open_form(ByVal Brand As String) As Form1
        Dim Form As New Form1
        Form.Show()
        ' Processes messages still pending after Show before the test reads or changes the
        ' controls.
        Application.DoEvents()
        ' With Nothing, the form keeps whatever it took from data.ini; otherwise the brand is set
        ' before the port.
        If Brand IsNot Nothing Then
            Find(Of ComboBox)(Form, "TV_Box").SelectedItem = Brand
            Find(Of ComboBox)(Form, "COM_Select_Box").SelectedItem = TV_port
        End If
        Return Form
    End Function

    ''' <summary>Clicks the button and returns the commands the TV logged meanwhile.</summary>
    Function Sent(ByVal Act As Action) As String
        Dim Before As Integer = File.ReadAllLines(Environment.GetEnvironmentVariable("TV_LOG")).Length
        Act()
        Dim Lines() As String = {}
        ' Polls up to 20 times at 100 ms, about 2 seconds, and stops as soon as the log has grown.
        For n As Integer = 1 To 20
            Lines = File.ReadAllLines(Environment.GetEnvironmentVariable("TV_LOG"))
            If Lines.Length > Before Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return String.Join(vbLf, Lines, Before, Lines.Length - Before)
    End Function

    Sub Ini_rules()
        Dim Ini As New IniFile(Ini_path)
        File.Delete(Ini_path)
        Check(Ini.GetString("Settings", "TV_selected", "(none)") = "(none)", "missing file")
        Ini.WriteString("Settings", "Port_selected", "/dev/ttyS0")
        Ini.WriteString("Other", "Key", "1")
        Check(Ini.GetString("Settings", "TV_selected", "(none)") = "(none)", "missing key")
        ' Settings already holds Port_selected and Other follows it, so TV_selected is inserted
        ' after the last non-blank line of Settings, ahead of [Other].
        Ini.WriteString("Settings", "TV_selected", "Sharp")
        ' This replaces the existing line in place, leaving TV_selected and the Other section as
        ' they were.
        Ini.WriteString("Settings", "Port_selected", "/dev/ttyUSB0")
        Check(Ini.GetString("Settings", "Port_selected", "") = "/dev/ttyUSB0", "rewritten key")
        Check(Ini.GetString("Settings", "TV_selected", "") = "Sharp", "key added to the section")
        Check(Ini.GetString("Other", "Key", "") = "1", "other section kept")
    End Sub

    Sub Load_without_ini()
        File.Delete(Ini_path)
        Dim Form As Form1 = Open_form(Nothing)
        Check(File.Exists(Ini_path), "data.ini not created")
        Check(Find(Of ComboBox)(Form, "TV_Box").Text = "Sharp", "brand " & Find(Of ComboBox)(Form, "TV_Box").Text)
        Form.Close()
    End Sub

    Sub Load_with_saved_choice()
        ' The saved port is not expected to exist, so the test expects exactly one warning and the
        ' form still showing.
        File.WriteAllLines(Ini_path, {"[Settings]", "Port_selected=/dev/ttyUSB9", "TV_selected=Panasonic"})
        Dim Before As Integer = Messages
        Dim Form As Form1 = Open_form(Nothing)
        Check(Form.Visible, "form not shown")
        Check(Messages = Before + 1, "missing port not reported")
        Check(Find(Of ComboBox)(Form, "TV_Box").Text = "Panasonic", "brand " & Find(Of ComboBox)(Form, "TV_Box").Text)
        Form.Close()
    End Sub

    Sub Choices_saved()
        File.Delete(Ini_path)
        Dim Form As Form1 = Open_form("Panasonic")
        Dim Ini As New IniFile(Ini_path)
        Check(Ini.GetString("Settings", "TV_selected", "") = "Panasonic", "brand not saved")
        Check(Ini.GetString("Settings", "Port_selected", "") = TV_port, "port not saved")
        ' With the file deleted, finding both keys afterwards shows they were written again when
        ' the form closed.
        File.Delete(Ini_path)
        Form.Close()
        Check(Ini.GetString("Settings", "TV_selected", "") = "Panasonic", "brand not saved at close")
        Check(Ini.GetString("Settings", "Port_selected", "") = TV_port, "port not saved at close")
    End Sub

    Sub Port_choice()
        Dim Form As Form1 = Open_form("Sharp")
        Dim Box As ComboBox = Find(Of ComboBox)(Form, "COM_Select_Box")
        ' Five entries go in front of the existing items, moving each existing port five places
        ' down.
        For n As Integer = 1 To 5
            Box.Items.Insert(0, "/dev/ttyS" & (10 + n))
        Next
        Box.Items.Add("/dev/ttyUSB8")
        Dim Before As Integer = Messages
        Box.SelectedItem = "/dev/ttyUSB8"
        Check(Messages = Before + 1, "missing port not reported")
        Box.SelectedItem = TV_port
        Check(Sent(AddressOf Find(Of Button)(Form, "Allumer_Button").PerformClick).Contains("POWR1 ->"), "sixth port not opened")
        Form.Close()
    End Sub

    Sub Power()
        For Each Brand In {"Sharp", "Panasonic"}
            Dim Form As Form1 = Open_form(Brand)
            ' The Sharp reply is OK with a carriage return; the Panasonic reply is the frame
            ' echoed between STX and ETX.
            Dim Answer As String = If(Brand = "Sharp", "OK" & vbCr, Chr(2) & "PON" & Chr(3))
            Check(Sent(AddressOf Find(Of Button)(Form, "Allumer_Button").PerformClick).Contains(If(Brand = "Sharp", "POWR1 ->", "PON ->")), Brand & " power on")
            Check(Sent(AddressOf Find(Of Button)(Form, "Eteindre_button").PerformClick).Contains(If(Brand = "Sharp", "POWR0 ->", "POF ->")), Brand & " power off")
            Check(Find(Of TextBox)(Form, "Answer_Box").Text.Contains(Answer), Brand & " answer " & Find(Of TextBox)(Form, "Answer_Box").Text)
            Form.Close()
        Next
    End Sub

    Sub Mute()
        For Each Brand In {"Sharp", "Panasonic"}
            Dim Form As Form1 = Open_form(Brand)
            Dim Button As Button = Find(Of Button)(Form, "Mute_Button")
            Check(Sent(AddressOf Button.PerformClick).Contains(If(Brand = "Sharp", "MUTE1 ->", "AMT:1 ->")), Brand & " mute on")
            Check(Button.Text = "MUTE ON" And Button.ForeColor = Color.Red, Brand & " mute on shown")
            Check(Sent(AddressOf Button.PerformClick).Contains(If(Brand = "Sharp", "MUTE2 ->", "AMT:0 ->")), Brand & " mute off")
            Check(Button.Text = "MUTE OFF" And Button.ForeColor = Color.Green, Brand & " mute off shown")
            Form.Close()
        Next
    End Sub

    Sub Volume()
        For Each Brand In {"Sharp", "Panasonic"}
            Dim Form As Form1 = Open_form(Brand)
            Dim Slider As TrackBar = Find(Of TrackBar)(Form, "TrackBar1")
            Slider.Value = 25
            ' OnScroll is protected and setting Value does not raise Scroll, so the test invokes
            ' it by reflection as a user drag would.
            Dim Scroll As MethodInfo = GetType(TrackBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance)
            Check(Sent(Sub() Scroll.Invoke(Slider, {EventArgs.Empty})).Contains(If(Brand = "Sharp", "VOLM25 ->", "AVL:25 ->")), Brand & " volume")
            ' Pumps messages for about 200 ms so that the progress bar's update can run before its
            ' Value is read.
            For n As Integer = 1 To 10
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Next
            Check(Find(Of ProgressBar)(Form, "ProgressBar1").Value = 25, "progress bar")
            Slider.Value = 5
            ' A value of 5 is expected to be sent as two digits, 05.
            Check(Sent(Sub() Scroll.Invoke(Slider, {EventArgs.Empty})).Contains(If(Brand = "Sharp", "VOLM05 ->", "AVL:05 ->")), Brand & " one-digit volume")
            Form.Close()
        Next
    End Sub
End Module
