' Stand-in for the sensor's controller, the device that the program calibrates over a serial line.
' It is not the device's firmware: it keeps a 64 KiB memory, a mode, S, G, TOK and a raw ADC value
' of its own and answers the program's framed commands from that state, as the program's code uses
' them (C0 ... C1 frames, DB escapes, a sum checksum; see the README).
' Run: mono Sensor.exe PORT [--destroyed-table] [--fault XX] [--legacy]
' PORT is the far end of the pseudo-terminal; each number typed on standard input becomes the raw
' ADC reading.
Public Class Sensor
    Public Const Table As Integer = &HE000
    Public ReadOnly Memory(&HFFFF) As Byte
    Public Mode As Byte = &H89
    Public Adc As Short = 13000
    Public Temperature As Short = 235
    Public S As Short
    Public G As UShort = &H8000
    Public Tok As UShort
    ''' <summary>A hardware fault code reported as status 03 xx; 0 for none.</summary>
    Public Fault As Byte
    ''' <summary>A legacy sensor answers the legacy probe alone.</summary>
    Public Legacy As Boolean

    Private Shared ReadOnly LegacyProbe As Byte() = {&HC0, &H12, &H3F, &H0, &H0, &H8, &H91, &HD1, &HC1}
    Private Shared ReadOnly LegacyReply As Byte() = {&HC0, &H12, &H0, &H80, &H0, &H0, &HF, &H6A, &HAD, &HC1}

    Public Sub New()
        For a As Integer = 0 To &HFFFF
            Memory(a) = &HFF
        Next
        Encoding.ASCII.GetBytes("#tr=2;").CopyTo(Memory, &HFFC0)
        InfoBlock(&H1000, "av=1.05;hv=2.01;dp=15.03.24;")
        InfoBlock(&H1040, "hi=01;hn=000123;")
        InfoBlock(&H1080, "dc=20.03.24;dt=20.03.24;")
        ' Two points: InT at +0, Pnt (last index) at +30, Out at +64, CRC16 in bytes 510-511.
        SetShort(Table, 100) : SetShort(Table + 2, 26100) : SetShort(Table + 30, 1)
        SetShort(Table + 64, 0) : SetShort(Table + 66, 26010)
        Seal(Table, 510)
    End Sub

    Private Sub InfoBlock(address As Integer, text As String)
        Encoding.ASCII.GetBytes(text).CopyTo(Memory, address)
        Seal(address, 62)
    End Sub

    Private Sub SetShort(address As Integer, value As Short)
        BitConverter.GetBytes(value).CopyTo(Memory, address)
    End Sub

    ''' <summary>Stores the CRC16 of length bytes at address right after them, low byte first.</summary>
    Private Sub Seal(address As Integer, length As Integer)
        BitConverter.GetBytes(Crc16(address, length)).CopyTo(Memory, address + length)
    End Sub

    ''' <summary>CRC-16/MODBUS: reflected polynomial 0xA001, start 0xFFFF.</summary>
    Private Function Crc16(address As Integer, length As Integer) As UShort
        Dim reg As Integer = &HFFFF
        For a As Integer = address To address + length - 1
            reg = reg Xor Memory(a)
            For bit As Integer = 0 To 7
                reg = If((reg And 1) <> 0, (reg >> 1) Xor &HA001, reg >> 1)
            Next
        Next
        Return CUShort(reg)
    End Function

    ''' <summary>Spoils the table's CRC16, as a destroyed table reads.</summary>
    Public Sub DestroyTable()
        Memory(Table + 510) = Memory(Table + 510) Xor CByte(&HFF)
    End Sub

    Public Function TableIsRight() As Boolean
        Return Crc16(Table, 510) = BitConverter.ToUInt16(Memory, Table + 510)
    End Function

    ''' <summary>Answers every frame read from the port until the port closes.</summary>
    Public Sub Serve(input As Stream, output As Stream)
        Dim raw As New List(Of Byte)
        Try
            Do
                Dim b As Integer = input.ReadByte()
                If b < 0 Then Exit Sub
                If b = &HC0 Then raw.Clear()
                raw.Add(CByte(b))
                If b = &HC1 AndAlso raw(0) = &HC0 Then
                    Dim reply As Byte() = Answer(raw.ToArray())
                    If reply IsNot Nothing Then output.Write(reply, 0, reply.Length) : output.Flush()
                    raw.Clear()
                End If
            Loop
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>The framed reply to one whole frame, or Nothing when the frame gets no answer.</summary>
    Public Function Answer(raw As Byte()) As Byte()
        If Legacy Then Return If(raw.SequenceEqual(LegacyProbe), LegacyReply, Nothing)
        Dim payload As New List(Of Byte)
        For i As Integer = 1 To raw.Length - 2
            If raw(i) = &HDB AndAlso i < raw.Length - 2 Then
                i += 1
                payload.Add(If(raw(i) = &HDC, CByte(&HC0), If(raw(i) = &HDD, CByte(&HDB), CByte(&HC1))))
            Else
                payload.Add(raw(i))
            End If
        Next
        ' The checksum makes the sum of payload and checksum a multiple of 0x100.
        If payload.Count < 2 OrElse payload.Sum(Function(x) CInt(x)) Mod 256 <> 0 Then Return Nothing
        payload.RemoveAt(payload.Count - 1)
        Return Frame(Reply(payload.ToArray()))
    End Function

    Private Shared Function Frame(payload As Byte()) As Byte()
        Dim sum As Integer = payload.Sum(Function(x) CInt(x))
        Dim bytes As New List(Of Byte) From {&HC0}
        For Each b As Byte In payload.Concat({CByte((256 - sum Mod 256) Mod 256)})
            Select Case b
                Case &HC0 : bytes.AddRange(New Byte() {&HDB, &HDC})
                Case &HDB : bytes.AddRange(New Byte() {&HDB, &HDD})
                Case &HC1 : bytes.AddRange(New Byte() {&HDB, &HDE})
                Case Else : bytes.Add(b)
            End Select
        Next
        bytes.Add(&HC1)
        Return bytes.ToArray()
    End Function

    ''' <summary>The reply code and data for one command.</summary>
    Private Function Reply(cmd As Byte()) As Byte()
        Try
            Dim address As Integer = If(cmd.Length >= 3, cmd(1) Or CInt(cmd(2)) << 8, 0)
            Select Case cmd(0)
                Case &H7 : Return New Byte() {0, Mode}
                Case &HF : Mode = cmd(1) : Return New Byte() {0}
                Case &H1
                    If Fault <> 0 Then Return New Byte() {0, 3, Fault}
                    Return If(TableIsRight(), New Byte() {0, 0, 0}, New Byte() {0, 2, 1})
                Case &H1D : Return New Byte() {0}.Concat(Memory.Skip(address).Take(64)).ToArray()
                Case &H1F, &H1B
                    ' Memory is written in the service mode only.
                    If Mode <> &H81 Then Return New Byte() {&H12}
                    If cmd(0) = &H1B Then
                        Array.Copy(cmd, 3, Memory, address, 64)
                    Else
                        For a As Integer = address To address + If(address >= Table, 511, 63)
                            Memory(a) = &HFF
                        Next
                    End If
                    Return New Byte() {0}
                Case &H32, &H36 : Return New Byte() {0}.Concat(BitConverter.GetBytes(S)).Concat(BitConverter.GetBytes(G)).ToArray()
                Case &H37, &H33 : S = BitConverter.ToInt16(cmd, 1) : G = BitConverter.ToUInt16(cmd, 3) : Return New Byte() {0}
                Case &H35 : Tok = BitConverter.ToUInt16(cmd, 1) : Return New Byte() {0}
                Case &H30, &H31 : Return Reading(Adc)
                Case &H3E, &H21 : Return Reading(Temperature)
                Case &H20 : Return Reading(Normalized())
                Case &H0
                    If cmd(1) > 3 Then Return New Byte() {3}
                    Return New Byte() {0}.Concat(Encoding.ASCII.GetBytes(Record(cmd(1)))).ToArray()
                Case Else : Return New Byte() {1}
            End Select
        Catch ex As ArgumentException
            Return New Byte() {2}
        Catch ex As IndexOutOfRangeException
            Return New Byte() {2}
        End Try
    End Function

    Private Shared Function Reading(value As Short) As Byte()
        Return New Byte() {0}.Concat(BitConverter.GetBytes(value)).ToArray()
    End Function

    ''' <summary>Record 0 names the records; records 1-3 are the info blocks' key=value; text.</summary>
    Private Function Record(n As Integer) As String
        If n = 0 Then Return "tr=2;dr=4;"
        Dim text As String = Encoding.ASCII.GetString(Memory, &HFC0 + 64 * n, 62)
        Return text.Substring(0, text.LastIndexOf(";"c) + 1)
    End Function

    ''' <summary>The raw reading mapped through the stored table's first part, straight between points.</summary>
    Private Function Normalized() As Short
        Dim last As Integer = BitConverter.ToInt16(Memory, Table + 30)
        Dim i As Integer = 0
        While i < last - 1 AndAlso Adc > BitConverter.ToInt16(Memory, Table + 2 * (i + 1))
            i += 1
        End While
        Dim x0 As Integer = BitConverter.ToInt16(Memory, Table + 2 * i)
        Dim x1 As Integer = BitConverter.ToInt16(Memory, Table + 2 * i + 2)
        Dim y0 As Integer = BitConverter.ToInt16(Memory, Table + 64 + 2 * i)
        Dim y1 As Integer = BitConverter.ToInt16(Memory, Table + 64 + 2 * i + 2)
        If x1 = x0 Then Return CShort(y0)
        Return CShort(Math.Max(Short.MinValue, Math.Min(Short.MaxValue, y0 + (CLng(Adc) - x0) * (y1 - y0) / (x1 - x0))))
    End Function
End Class

Module Program
    Sub Main(args As String())
        Dim sensor As New Sensor()
        For i As Integer = 1 To args.Length - 1
            Select Case args(i)
                Case "--destroyed-table" : sensor.DestroyTable()
                Case "--fault" : i += 1 : sensor.Fault = Convert.ToByte(args(i), 16)
                Case "--legacy" : sensor.Legacy = True
            End Select
        Next
        ' One stream each way: Mono's FileStream on a terminal sends read bytes back when it writes.
        Dim input As New FileStream(args(0), FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        Dim output As New FileStream(args(0), FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        Dim serving As New Threading.Thread(Sub() sensor.Serve(input, output)) With {.IsBackground = True}
        serving.Start()
        Console.OutputEncoding = Encoding.UTF8
        Console.WriteLine("Датчик-заглушка на " & args(0) & ". Введите значение АЦП (" & sensor.Adc & "):")
        Dim line As String = Console.ReadLine()
        While line IsNot Nothing
            Short.TryParse(line.Trim(), sensor.Adc)
            line = Console.ReadLine()
        End While
        serving.Join()
    End Sub
End Module
