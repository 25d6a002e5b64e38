' Stand-in for the temperature datalogger that SelmeZo talks to over a serial cable (a device these
' machines lack). Run under Mono on the device end of a socat pseudo-terminal pair:
'   mono LoggerStandIn.exe DEVICE MEMORYFILE [BATTERY]
' MEMORYFILE holds the logger's memory, one 128-byte page a line in hex: page 0, page 1, page 2
' (the last, partly filled data page), then the full data pages. It answers the logger's commands
' (see GlobalVar.vb): every command ends with the checksum (sum of its bytes + &HFF) And &HFF, so do
' the replies; a command with a wrong checksum gets &H5F (resend). Writes of pages 0 and 1 change the
' memory it holds. BATTERY is the level reported by &H3F (0 low, 1 enough, 15 high; 15 if left out).
' It prints "ready" once the port is open, then each command and its reply.
Imports System.Collections.Generic
Imports System.IO
Imports System.IO.Ports

Module LoggerStandIn

    Dim Memory As New List(Of Byte())

    Sub Main(ByVal args As String())
        For Each line In File.ReadAllLines(args(1))
            Dim hex = line.Replace(" ", "").Trim()
            If hex = "" Then Continue For
            Dim page(127) As Byte
            For i = 0 To Math.Min(hex.Length \ 2, 128) - 1
                page(i) = Convert.ToByte(hex.Substring(i * 2, 2), 16)
            Next
            Memory.Add(page)
        Next
        Dim battery As Byte = If(args.Length > 2, CByte(args(2)), CByte(15))

        Dim port As New SerialPort(args(0), 19200, Parity.None, 8, StopBits.One)
        port.Open()
        Console.WriteLine("ready")
        Dim received As New List(Of Byte)
        Do
            If port.BytesToRead = 0 Then
                Threading.Thread.Sleep(2)
                Continue Do
            End If
            Dim chunk(port.BytesToRead - 1) As Byte
            received.AddRange(chunk.Take(port.Read(chunk, 0, chunk.Length)))
            Do While received.Count > 0
                Dim known = CommandLength(received(0))
                If known > received.Count Then Exit Do
                Dim length = If(known = 0, received.Count, known) ' not a command: the whole lot is refused
                Dim command = received.GetRange(0, length).ToArray()
                received.RemoveRange(0, length)
                Dim reply = If(known > 0 AndAlso SumOf(command, length - 1) = command(length - 1), Answer(command, battery), New Byte() {&H5F})
                ReDim Preserve reply(reply.Length)
                reply(reply.Length - 1) = SumOf(reply, reply.Length - 1)
                port.Write(reply, 0, reply.Length)
                Console.WriteLine(BitConverter.ToString(command, 0, Math.Min(length, 4)) & " -> " & BitConverter.ToString(reply, 0, Math.Min(reply.Length, 4)))
            Loop
        Loop
    End Sub

    ''' <summary>Bytes in a command that starts with this byte, checksum included; 0 if none does.</summary>
    Function CommandLength(ByVal first As Byte) As Integer
        Select Case first
            Case &H0, &H40, &H3F, &H3A : Return 2
            Case &H5C : Return 3
            Case &H43 : Return 4
            Case &H20, &H23 : Return 130
        End Select
        Return 0
    End Function

    ''' <summary>(Sum of the first count bytes + &amp;HFF) And &amp;HFF.</summary>
    Function SumOf(ByVal bytes As Byte(), ByVal count As Integer) As Byte
        Dim sum = &HFF
        For i = 0 To count - 1
            sum += bytes(i)
        Next
        Return sum And &HFF
    End Function

    ''' <summary>The reply to a command whose checksum is right, without its own checksum.</summary>
    Function Answer(ByVal command As Byte(), ByVal battery As Byte) As Byte()
        Select Case command(0)
            Case &H43 ' read page: &H43 and the page's 128 bytes; a page never written reads as erased flash
                Dim number = command(1) Or CInt(command(2)) << 8
                Dim page = If(number < Memory.Count, Memory(number), Enumerable.Repeat(CByte(&HFF), 128).ToArray())
                Return New Byte() {&H43}.Concat(page).ToArray()
            Case &H20, &H23 ' write page 0 or 1
                Memory(If(command(0) = &H20, 0, 1)) = command.Skip(1).Take(128).ToArray()
                Return New Byte() {command(0)}
            Case &H3F ' battery level
                Return New Byte() {&H3F, battery}
            Case &H5C ' real-time reading: the newest reading held, from page 2 or else the last full page
                Dim last = Memory(2)
                Dim count = last(3)
                If count = 0 Then
                    last = Memory(2 + (Memory(2)(0) Or CInt(Memory(2)(1)) << 8))
                    count = 62
                End If
                Return New Byte() {&H7D, last(2 + count * 2), last(3 + count * 2)}
        End Select
        Return New Byte() {command(0)} ' wake, save last page and real-time stop are echoed
    End Function
End Module
