' Plain stand-in for the TV on the serial line, not a real TV. It reads the frames that Form1 sends
' from the other end of a pseudo-terminal pair (args(0)) and answers as the TV does: a Panasonic
' frame <STX>cmd<ETX> is sent back as it came, a Sharp command ending in CR is answered OK or ERR.
' It keeps power, volume and mute, and prints each command with the state after it.
Imports System.IO
Imports System.Text

Module TV
    Dim Power As String = "off"
    Dim Volume As Integer
    Dim Mute As String = "off"

    Sub Main(ByVal args() As String)
        Dim Line As New FileStream(args(0), FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        Dim Frame As New List(Of Byte)
        Dim Read_byte As Integer = Line.ReadByte()
        Do While Read_byte >= 0
            If Read_byte = &H2 Then Frame.Clear()
            Frame.Add(Read_byte)
            If Frame(0) = &H2 And Read_byte = &H3 Then
                Dim Command As String = Encoding.ASCII.GetString(Frame.ToArray(), 1, Frame.Count - 2)
                Panasonic(Command)
                Answer(Line, Frame.ToArray(), Command)
                Frame.Clear()
            ElseIf Frame(0) <> &H2 And Read_byte = &HD Then
                Dim Command As String = Encoding.ASCII.GetString(Frame.ToArray(), 0, Frame.Count - 1)
                Dim Reply As String = If(Sharp(Command), "OK", "ERR") & vbCr
                Answer(Line, Encoding.ASCII.GetBytes(Reply), Command)
                Frame.Clear()
            End If
            Read_byte = Line.ReadByte()
        Loop
    End Sub

    Sub Panasonic(ByVal Command As String)
        Select Case Command
            Case "PON" : Power = "on"
            Case "POF" : Power = "off"
            Case "AMT:1" : Mute = "on"
            Case "AMT:0" : Mute = "off"
            Case Else
                Dim Level As Integer
                If Command.StartsWith("AVL:") AndAlso Integer.TryParse(Command.Substring(4), Level) Then Volume = Level
        End Select
    End Sub

    Function Sharp(ByVal Command As String) As Boolean
        Dim Name As String = Command.PadRight(8).Substring(0, 4)
        Dim Parameter As String = Command.PadRight(8).Substring(4).Trim()
        Dim Level As Integer
        Select Case Name & Parameter
            Case "POWR1" : Power = "on"
            Case "POWR0" : Power = "off"
            Case "MUTE1" : Mute = "on"
            Case "MUTE2" : Mute = "off"
            Case Else
                If Name <> "VOLM" OrElse Not Integer.TryParse(Parameter, Level) Then Return False
                Volume = Level
        End Select
        Return True
    End Function

    Sub Answer(ByVal Line As FileStream, ByVal Reply() As Byte, ByVal Command As String)
        Line.Write(Reply, 0, Reply.Length)
        Line.Flush()
        Console.WriteLine("{0} -> power {1}, volume {2}, mute {3}", Command.Trim(), Power, Volume, Mute)
    End Sub
End Module
