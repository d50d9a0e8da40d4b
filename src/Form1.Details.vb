' Runs the form's byte-level exchange with a device through several timers, each a small state
' machine that sends its next command from Dataout with SendByte once a reply has arrived.
' TimerRekvizit, Timer4 and Timer5 run only while ReadyToReadBuf is set and RedyToReadParametrs is
' 0, and they clear ReadyToReadBuf before acting. TimerRekvizit reads the requisite text blocks
' into DataGridView2, then starts Timer4, which writes S, G and TOK; in control mode it starts
' Timer6 directly, and Timer5 writes back Sa and Ga. RedyToReadParametrs decides who may use the
' link: 0 lets those timers run, 1 lets Timer6 send a poll, and 2 means a poll awaits its reply.
' CheckBox1 switches the state machines between two command sets, and StatusErr steers
' TimerRekvizit past damaged blocks, while Tabl and Head build the grids from a calibration file
' and fixed row headers.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Чтение реквизитов
    Private Sub TimerRekvizit_Tick(sender As System.Object, e As System.EventArgs) Handles TimerRekvizit.Tick
        ' The flag is cleared before anything else so a later tick does not handle the same reply
        ' again, and Buffer() runs before any state reads Datain.
        If ReadyToReadBuf And RedyToReadParametrs = 0 Then
            ReadyToReadBuf = False
            Buffer()
            Try
                ' Unchecked CheckBox1 selects &H1D block reads whose first reply is '#'-framed;
                ' checked selects numbered block reads sent as the pair 0, block number.
                If Not CheckBox1.Checked Then
                    ' StatusErr 2 or 4 goes straight to finishing, and 3 keeps Sa and Ga from the
                    ' current reply; any other value runs the requisite states.
                    Select Case StatusErr
                        Case 2, 4
                            GoTo RekvizitDone
                        Case 3
                            GoTo KeepSaGa
                        Case Else
                            Select Case StatusRekvizit
                                Case 0
                                    Try
                                        Dim parts() As String
                                        ' The reply is text: only what follows the first '#' is
                                        ' kept, it is split into key=value fields on ';', and the
                                        ' piece after the final ';' is dropped. For
                                        ' "x#tr=2;av=1.0;" the fields are "tr=2" and "av=1.0".
                                        Dim Rek As String = System.Text.Encoding.Default.GetString(Datain)
                                        parts = Rek.Split("#"c)
                                        Rek = parts(1)
                                        parts = Rek.Split(";"c)
                                        ReDim Preserve parts(parts.Length - 2)
                                        ' Each value is read by cutting its three-character key,
                                        ' such as "tr=", off the front. Only tr equal to 2 goes on
                                        ' to the reads at addresses &H00, &H40 and &H80; any other
                                        ' value blanks all nine rows and stops the timer with
                                        ' state 255.
                                        If CDec(parts(FindElement(parts, "tr=")).Remove(0, 3)) = 2 Then
                                            rekvizitin = parts
                                            StatusRekvizit = 1
                                            ReDim Dataout(2)
                                            Dataout(0) = &H1D
                                            Dataout(1) = &H0 'address
                                            Dataout(2) = &H10 ' length
                                            SendByte(Dataout)
                                        Else
                                            With DataGridView2
                                                .Item(0, 0).Value = "----"
                                                .Item(0, 1).Value = "----"
                                                .Item(0, 2).Value = "----"
                                                .Item(0, 3).Value = "----"
                                                .Item(0, 4).Value = "----"
                                                .Item(0, 5).Value = "----"
                                                .Item(0, 6).Value = "----"
                                                .Item(0, 7).Value = "----"
                                                .Item(0, 8).Value = "----"
                                            End With
                                            StatusRekvizit = 255
                                            TimerRekvizit.Enabled = False
                                        End If

                                    Catch ex As Exception
                                        ' A reply that cannot be parsed, for example one with no
                                        ' '#' so parts(1) is out of range, still advances to the
                                        ' next read, and rekvizitin keeps what it held before.
                                        StatusRekvizit = 1
                                        ReDim Dataout(2)
                                        Dataout(0) = &H1D
                                        Dataout(1) = &H0 'address
                                        Dataout(2) = &H10 ' length
                                        SendByte(Dataout)
                                    End Try
                                Case 1
                                    Try
                                        Dim parts() As String
                                        Dim Rek As String = System.Text.Encoding.Default.GetString(Datain)
                                        parts = Rek.Split(";"c)
                                        ReDim Preserve parts(parts.Length - 2)
                                        ' Later blocks carry no '#' framing; their fields are
                                        ' appended, so rekvizitin grows across states 1 to 3 in
                                        ' request order.
                                        rekvizitin = rekvizitin.Concat(parts).ToArray()
                                        StatusRekvizit = 2
                                        ReDim Dataout(2)
                                        Dataout(0) = &H1D
                                        Dataout(1) = &H40 'address
                                        Dataout(2) = &H10 ' length
                                        SendByte(Dataout)
                                    Catch ex As Exception
                                        ' A failed parse drops only this block's fields and keeps
                                        ' the sequence moving to the next address.
                                        StatusRekvizit = 2
                                        ReDim Dataout(2)
                                        Dataout(0) = &H1D
                                        Dataout(1) = &H40 'address
                                        Dataout(2) = &H10 ' length
                                        SendByte(Dataout)
                                    End Try
                                Case 2
                                    Try
                                        Dim parts() As String
                                        Dim Rek As String = System.Text.Encoding.Default.GetString(Datain)
                                        parts = Rek.Split(";"c)
                                        ReDim Preserve parts(parts.Length - 2)
                                        rekvizitin = rekvizitin.Concat(parts).ToArray()
                                        StatusRekvizit = 3
                                        ReDim Dataout(2)
                                        Dataout(0) = &H1D
                                        Dataout(1) = &H80 'address
                                        Dataout(2) = &H10 ' length
                                        SendByte(Dataout)
                                    Catch ex As Exception
                                        StatusRekvizit = 3
                                        ReDim Dataout(2)
                                        Dataout(0) = &H1D
                                        Dataout(1) = &H80 'address
                                        Dataout(2) = &H10 ' length
                                        SendByte(Dataout)
                                    End Try
                                Case 3
                                    Try
                                        Dim parts() As String
                                        Dim Rek As String = System.Text.Encoding.Default.GetString(Datain)
                                        parts = Rek.Split(";"c)
                                        ReDim Preserve parts(parts.Length - 2)
                                        rekvizitin = rekvizitin.Concat(parts).ToArray()
                                        ' Grows the array by one and shifts every entry up one
                                        ' place so index 0 is free. For ["a","b"] the loop gives
                                        ' ["a","a","b"], and index 0 then becomes "   ----".
                                        ReDim Preserve rekvizitin(rekvizitin.Length)
                                        For i As Integer = 0 To rekvizitin.Length - 2
                                            rekvizitin(rekvizitin.Length - 1 - i) = rekvizitin(rekvizitin.Length - 1 - i - 1)
                                        Next
                                        ' Cutting three characters from "   ----" leaves "----",
                                        ' the same blank shown when tr is not 2, so a lookup that
                                        ' lands on index 0 shows a blank row.
                                        rekvizitin(0) = "   ----"
                                        With DataGridView2
                                            .Item(0, 0).Value = rekvizitin(FindElement(rekvizitin, "av=")).Remove(0, 3)
                                            .Item(0, 1).Value = rekvizitin(FindElement(rekvizitin, "hv=")).Remove(0, 3)
                                            .Item(0, 2).Value = rekvizitin(FindElement(rekvizitin, "hi=")).Remove(0, 3)
                                            ' A "??" identifier is shown as "00" so the CInt below
                                            ' does not fail on it; HIold and SNold keep the
                                            ' numeric ID and serial number read here.
                                            If .Item(0, 2).Value = "??" Then .Item(0, 2).Value = "00"
                                            HIold = CInt(.Item(0, 2).Value)
                                            .Item(0, 3).Value = rekvizitin(FindElement(rekvizitin, "hn=")).Remove(0, 3)
                                            SNold = CInt(.Item(0, 3).Value)
                                            .Item(0, 4).Value = rekvizitin(FindElement(rekvizitin, "dp=")).Remove(0, 3)
                                            .Item(0, 5).Value = rekvizitin(FindElement(rekvizitin, "dc=")).Remove(0, 3)
                                            .Item(0, 6).Value = rekvizitin(FindElement(rekvizitin, "dt=")).Remove(0, 3)
                                        End With
                                        ' After the three blocks the sequence sends &H07 and moves
                                        ' to state 4, whose reply is passed to FirmRead2.
                                        StatusRekvizit = 4
                                        ReDim Dataout(0)
                                        Dataout(0) = &H7
                                        SendByte(Dataout)
                                    Catch ex As Exception
                                        StatusRekvizit = 4
                                        ReDim Dataout(0)
                                        Dataout(0) = &H7
                                        SendByte(Dataout)
                                    End Try
                                Case 4
                                    FirmRead2()
                                Case 5
                                    ' Nothing in this handler sets state 5. It sends &H0F &H89
                                    ' with StatusCodGo set to match, hands the link to Timer1 and
                                    ' stops this timer until it is enabled again.
                                    StatusRekvizit = 6
                                    StatusCodGo = &H89
                                    ReDim Dataout(1)
                                    Dataout(0) = &HF
                                    Dataout(1) = &H89
                                    SendByte(Dataout)
                                    Timer1.Enabled = True
                                    TimerRekvizit.Enabled = False
                                Case 6
                                    GoTo KeepSaGa
                                Case 7
                                    ' The reply to &H36 holds S in bytes 0 and 1 and G in bytes 2
                                    ' and 3, low byte first; bytes 232 and 3 give G = 232 + 3 *
                                    ' 256 = 1000.
                                    S = BitConverter.ToInt16(Datain, 0)
                                    G = Datain(2) Or Datain(3) * 256
                                    GoTo RekvizitDone
                                Case Else
                            End Select
                    End Select
                    ' Keeps the states that only sent a request from falling into the labelled
                    ' blocks below.
                    Exit Sub
KeepSaGa:
                    ' Reached from state 6 or StatusErr 3, on the reply to the &H32 that Timer1 sent.
                    ' Sa and Ga are kept for Timer5 to write back. The reply to &H36 is handled in
                    ' state 7.
                    StatusErr = 0
                    StatusRekvizit = 7
                    Sa = BitConverter.ToInt16(Datain, 0) 'S
                    Ga = BitConverter.ToUInt16(Datain, 2) 'G
                    ReDim Dataout(0)
                    Dataout(0) = &H36 'S, G
                    SendByte(Dataout)
                    Exit Sub
RekvizitDone:
                    ' SendParametrs1 is set to 1, so Timer4's first tick sends &H35 with TOK
                    ' rather than &H37.
                    StatusRekvizit = 0
                    SendParametrs1 = 1
                    TimerRekvizit.Enabled = False
                    ' StatusErr is tested before it is cleared: with StatusErr 4, Timer4 and
                    ' Timer6 stay off, while the &H07 below is still sent.
                    If StatusErr <> 4 Then
                        Timer4.Enabled = True
                        Timer6.Enabled = True
                    End If
                    StatusErr = 0
                    Panel2.Enabled = True
                    CheckBox1.Enabled = True
                    ReDim Dataout(0)
                    Dataout(0) = &H7
                    SendByte(Dataout)
                Else
                    ' StatusErr 1, 2 or 3 skips the control-mode reads and goes straight to
                    ' starting Timer6.
                    Select Case StatusErr
                        Case 1, 2, 3
                            GoTo RekvizitDoneControl
                        Case Else
                            Select Case StatusRekvizit
                                Case 0

                                    'Обнаружение новой записи
                                    Dim parts() As String
                                    ' Here the whole reply is split on ';' with no '#' framing,
                                    ' and dr= gives the number of blocks to read.
                                    Dim rs As String = System.Text.Encoding.Default.GetString(Datain)
                                    parts = rs.Split(";"c)
                                    ReDim Preserve parts(parts.Length - 2)
                                    If CDec(parts(FindElement(parts, "tr=")).Remove(0, 3)) = 2 Then
                                        dr = Convert.ToUInt32(CDec(parts(FindElement(parts, "dr=")).Remove(0, 3)))
                                        rekvizitin = parts
                                        StatusRekvizit = 1
                                        ' Blocks are requested as 0 followed by drNow. With dr =
                                        ' 3, the first reply asks for block 1, the reply to block
                                        ' 1 makes drNow 2 = dr - 1 and asks for block 2, and state
                                        ' 2 handles the reply to block 2. CByte throws once drNow
                                        ' passes 255, which ends in the outer Catch.
                                        drNow += 1
                                        ReDim Dataout(1)
                                        Dataout(0) = &H0 'address
                                        Dataout(1) = CByte(drNow) ' length
                                        SendByte(Dataout)
                                    Else
                                        ' Any tr other than 2 stops the timer with state 255 and
                                        ' leaves the grid as it is.
                                        StatusRekvizit = 255
                                        TimerRekvizit.Enabled = False
                                    End If
                                Case 1
                                    Dim parts() As String
                                    Dim Rs As String = System.Text.Encoding.Default.GetString(Datain)
                                    parts = Rs.Split(";"c)
                                    ReDim Preserve parts(parts.Length - 2)
                                    rekvizitin = rekvizitin.Concat(parts).ToArray()
                                    drNow += 1
                                    If drNow = dr - 1 Then StatusRekvizit = 2
                                    ReDim Dataout(1)
                                    Dataout(0) = &H0 'address
                                    Dataout(1) = CByte(drNow) ' length
                                    SendByte(Dataout)
                                Case 2
                                    ' drNow is reset here so the next control-mode read starts
                                    ' again from block 1.
                                    drNow = 0
                                    Dim parts() As String
                                    Dim Rs As String = System.Text.Encoding.Default.GetString(Datain)
                                    parts = Rs.Split(";"c)
                                    ReDim Preserve parts(parts.Length - 2)
                                    rekvizitin = rekvizitin.Concat(parts).ToArray()
                                    ReDim Preserve rekvizitin(rekvizitin.Length)
                                    For i As Integer = 0 To rekvizitin.Length - 2
                                        rekvizitin(rekvizitin.Length - 1 - i) = rekvizitin(rekvizitin.Length - 1 - i - 1)
                                    Next
                                    rekvizitin(0) = "   ----"
                                    ' tr is checked again on the joined fields. HI and S/N are
                                    ' shown only as text here: "??" is not replaced, and HIold and
                                    ' SNold are not updated.
                                    If CDec(rekvizitin(FindElement(rekvizitin, "tr=")).Remove(0, 3)) = 2 Then
                                        With DataGridView2
                                            .Item(0, 0).Value = rekvizitin(FindElement(rekvizitin, "av=")).Remove(0, 3)
                                            .Item(0, 1).Value = rekvizitin(FindElement(rekvizitin, "hv=")).Remove(0, 3)
                                            .Item(0, 2).Value = rekvizitin(FindElement(rekvizitin, "hi=")).Remove(0, 3)
                                            .Item(0, 3).Value = rekvizitin(FindElement(rekvizitin, "hn=")).Remove(0, 3)
                                            .Item(0, 4).Value = rekvizitin(FindElement(rekvizitin, "dp=")).Remove(0, 3)
                                            .Item(0, 5).Value = rekvizitin(FindElement(rekvizitin, "dc=")).Remove(0, 3)
                                            .Item(0, 6).Value = rekvizitin(FindElement(rekvizitin, "dt=")).Remove(0, 3)
                                        End With
                                    End If
                                    GoTo RekvizitDoneControl
                                Case Else
                            End Select
                    End Select
                    Exit Sub
RekvizitDoneControl:
                    ' Unlike RekvizitDone, this starts no Timer4 and sends nothing;
                    ' RedyToReadParametrs 1 lets Timer6 send its first poll on its next tick.
                    StatusErr = 0
                    StatusRekvizit = 0
                    SendParametrs1 = 1
                    TimerRekvizit.Enabled = False
                    RedyToReadParametrs = 1
                    Panel4.Enabled = True

                    Timer6.Enabled = True
                    CheckBox1.Enabled = True
                End If
            Catch
                ' Anything thrown outside the per-state Try blocks, such as a control-mode parse
                ' error or CByte overflow, stops the timer and resets the state so the next start
                ' begins at state 0.
                TimerRekvizit.Enabled = False
                StatusRekvizit = 0
                MsgBox("Ошибка приёма и обработки реквизитов", MsgBoxStyle.Critical, "Внимание!")
            End Try
        End If
    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs)
        ' ReDim leaves the second byte at zero, so the two bytes &H0F and 0 are sent.
        ReDim Dataout(1)
        Dataout(0) = &HF
        SendByte(Dataout)
    End Sub
    Private Sub statusColor_BackColorChanged(sender As System.Object, e As System.EventArgs) Handles statusColor.BackColorChanged
        ' On the change to green, StatusCod takes the first reply byte only when the last command
        ' sent was &H07 and that byte is 1, &H81 or &H89; any other byte leaves StatusCod
        ' unchanged.
        If statusColor.BackColor = Color.Green Then
            Status.Text = "Подключено."
            Select Case Dataout(0) ' Буфер отправки
                Case &H7
                    Select Case Datain(0) ' Буфер приема
                        Case 1
                            StatusCod = 1
                        Case &H81
                            StatusCod = &H81
                        Case &H89
                            StatusCod = &H89
                    End Select
            End Select
        End If
    End Sub

    Private Sub Head()
        With DataGridView2
            .Rows.Add()
            ' One row plus eight more gives nine rows, indexes 0 to 8, to match the headers
            ' below. Mono does not repaint rows made by AddCopies once the grid is shown.
            .Rows.Add(8)
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            ' TimerRekvizit fills rows 0 to 6 in this order, and Timer6 writes the ADC value to
            ' row 7 and the temperature to row 8, so reordering these rows breaks both.
            .Rows(0).HeaderCell.Value = "SW Ver."
            .Rows(1).HeaderCell.Value = "HW Ver."
            .Rows(2).HeaderCell.Value = "ID изд."
            .Rows(3).HeaderCell.Value = "S/N"
            .Rows(4).HeaderCell.Value = "Прог. ПО"
            .Rows(5).HeaderCell.Value = "Конфиг."
            .Rows(6).HeaderCell.Value = "Тарир."
            .Rows(7).HeaderCell.Value = "АЦП."
            .Rows(8).HeaderCell.Value = "Темпер."

            ' Column 0 is read-only in every row because all its values are written by the code
            ' from device replies.
            .Item(0, 0).ReadOnly = True
            .Item(0, 1).ReadOnly = True
            .Item(0, 2).ReadOnly = True
            .Item(0, 3).ReadOnly = True
            .Item(0, 4).ReadOnly = True
            .Item(0, 5).ReadOnly = True
            .Item(0, 6).ReadOnly = True
            .Item(0, 7).ReadOnly = True
            .Item(0, 8).ReadOnly = True
        End With
    End Sub

    Sub Tabl()
        Try
            ' A relative name, so the file is looked up in the current working directory.
            Dim File As String = My.Computer.FileSystem.ReadAllText("Tarirovka.pts")

            Dim lines As String() = File.Split(ControlChars.Lf)
            Dim parts(1), ss() As String
            Dim idx As Integer
            Dim separator As String = Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator

            For line As Integer = 0 To lines.Length - 1
                ' Lines starting with ";" are comments, and blank lines, such as the one after a
                ' final newline, are skipped. Every other line takes a slot in parts. A third such
                ' line overflows the two-element array and ends in the Catch.
                If Not lines(line).StartsWith(";") And lines(line).Trim() <> "" Then
                    parts(idx) = lines(line)
                    idx += 1
                End If
            Next
            ' Replace removes every space, 'n' and '=' in the line, not only the key; the same
            ' holds for 'p' in the second line.
            parts(0) = parts(0).Replace(" ", "")
            parts(0) = parts(0).Replace("n", "")
            parts(0) = parts(0).Replace("=", "")
            ' The first line has the form "n = value". After this step "n = 12.5" becomes "12,5"
            ' under a culture whose decimal separator is a comma, which Convert.ToDecimal parses
            ' with the current culture.
            parts(0) = parts(0).Replace(".", separator)
            parts(1) = parts(1).Replace(" ", "")
            parts(1) = parts(1).Replace("p", "")
            parts(1) = parts(1).Replace("=", "")
            ' Points are separated by commas. Each point's "." is turned into the culture's
            ' separator only after this split.
            ss = parts(1).Split(","c)
            ' NTochek holds the number of comma-separated points.
            NTochek = ss.Length
            Dim S0, dT As Single
            ' S0 is the first line's value divided by 16, so a value of 16 gives S0 = 1.
            S0 = Convert.ToSingle(Convert.ToDecimal(parts(0)) / 16)
            dT = 0.0006151575
            DataGridView1.Rows.Clear()
            DataGridView4.Rows.Clear()
            For i As Integer = 0 To ss.Length - 1
                With DataGridView1
                    .Rows.Add()
                    .Item(0, i).Value = i + 1
                    ss(i) = ss(i).Replace(".", separator)
                    ' Column 3 holds the point with one decimal; the columns after it read this
                    ' text back as a number.
                    .Item(3, i).Value = Format(Convert.ToDecimal(ss(i)), "0.0")
                    ' Column 4 is value / S0 / dT rounded to an unsigned 16-bit integer in four
                    ' hex digits: with S0 = 1 a point of 16 gives about 26009.6, stored as 26010,
                    ' shown as 659A. Points above about 40.3 times S0 pass 65535 and the overflow
                    ' ends in the Catch.
                    .Item(4, i).Value = CUShort(DataGridView1.Item(3, i).Value / S0 / dT).ToString("X4")
                    ' Column 5 is value / S0 + 4 to three decimals, so the same point gives
                    ' 20.000.
                    .Item(5, i).Value = Format(DataGridView1.Item(3, i).Value / S0 + 4, "0.000")
                End With

                With DataGridView4
                    .Rows.Add()
                    .Item(0, i).Value = i + 1
                    ss(i) = ss(i).Replace(".", separator)
                    .Item(3, i).Value = Format(Convert.ToDecimal(ss(i)), "0.0")
                    ' DataGridView4 repeats the point and DataGridView1's column-5 result in its
                    ' columns 3 and 4.
                    .Item(4, i).Value = Format(DataGridView1.Item(3, i).Value / S0 + 4, "0.000")

                End With
            Next
            File = ""
        Catch
            ' A missing file or any malformed line shows a message, and End then stops the whole
            ' application.
            MsgBox("Файл с таблицей отсутствует или повреждён", , "Внимание!")
            End
        End Try
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Runs on the worker thread and only shows message boxes; StatusErr 2 and values outside 1
        ' to 4 show nothing.
        Select Case StatusErr
            Case 1 : MsgBox("Разрушен блок Загрузчика", MsgBoxStyle.Exclamation, "Внимание!")
            Case 2
            Case 3 : MsgBox("Разрушен блок реквизитов", MsgBoxStyle.Exclamation, "Внимание!")
            Case 4
                Dim result As MsgBoxResult
                result = MsgBox("Разрушена тарировочная таблица. Восстановить?", MsgBoxStyle.YesNo, "Внимание!")
                If result = MsgBoxResult.Yes Then
                    ' On Yes, Data is sized to 512 bytes and filled from the Data resource, and
                    ' CopyTo throws if that resource is longer. GoBack touches controls and
                    ' timers, so BeginInvoke queues it onto the UI thread.
                    ReDim Data(511)
                    My.Resources.Resources.Data.CopyTo(Data, 0)
                    Me.BeginInvoke(New MethodInvoker(AddressOf GoBack))
                Else
                End If
        End Select
    End Sub
    Sub GoBack()
        ' StatusCodGo &H81 and StatusFirm 3 are left for Timer1. RedyToReadParametrs2 1 makes
        ' Timer6 give the link back after its next reply.
        OneConnect = False
        StatusFirm = 3
        Panel2.Enabled = False
        CheckBox1.Enabled = False
        RedyToReadParametrs2 = 1
        StatusCodGo = &H81
        Timer1.Enabled = True
    End Sub
    Public Sub DeInitTick()
        ' Stops Timer1, Timer3, Timer4 and TimerRekvizit and resets their states; Timer5, Timer6
        ' and the RedyToReadParametrs flags are left as they are.
        Timer1.Enabled = False           'отключение таймеров
        Timer3.Enabled = False
        Timer4.Enabled = False
        StatusRead = 0
        nameFirmSave = Nothing
        StopProg.Enabled = False
        TimeFirm = 0
        TimerRekvizit.Enabled = False
        StatusRekvizit = 0
    End Sub

    Private Sub TokManual_KeyDown(sender As Object, e As KeyEventArgs)
        ' Enter is suppressed so the control does not act on it.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub Timer4_Tick(sender As System.Object, e As System.EventArgs) Handles Timer4.Tick
        Dim tmp() As Byte
        ' Same gate as TimerRekvizit: each step waits for the reply to the previous command, and
        ' Buffer() is not called because those replies are never read.
        If ReadyToReadBuf And RedyToReadParametrs = 0 Then
            ReadyToReadBuf = False
            'ПРИЕМ устанавливаемых параметров на тарировку и контроль
            Select Case SendParametrs1
                Case 0
                    SendParametrs1 = 1
                    ReDim Dataout(4)
                    ' &H37 carries S and then G, each low byte first, the same order state 7 read
                    ' them in; G = 1000 goes out as 232 then 3.
                    tmp = BitConverter.GetBytes(S)
                    Dataout(0) = &H37
                    Dataout(1) = tmp(0)
                    Dataout(2) = tmp(1)
                    Dataout(3) = G Mod 256
                    Dataout(4) = G \ 256
                    SendByte(Dataout)
                Case 1
                    SendParametrs1 = 2
                    ReDim Dataout(2)
                    Dataout(0) = &H35
                    ' TOK goes out low byte first, then high byte.
                    Dataout(1) = TOK Mod 256
                    Dataout(2) = TOK \ 256
                    SendByte(Dataout)
                Case 2
                    ' SendParametrs1 returns to 0 for the next full run, RedyToReadParametrs 1
                    ' hands the link to Timer6, and clearing RedyToReadParametrs2 keeps Timer6
                    ' polling instead of handing back after one reply.
                    SendParametrs1 = 0
                    Timer4.Enabled = False
                    RedyToReadParametrs = 1
                    RedyToReadParametrs2 = 0
                Case Else
            End Select
        End If
    End Sub

    Private Sub Timer5_Tick(sender As System.Object, e As System.EventArgs) Handles Timer5.Tick
        Dim tmp1, tmp2 As Byte()
        If ReadyToReadBuf And RedyToReadParametrs = 0 Then
            ReadyToReadBuf = False
            ' Two ticks: the first sends &H33, and the second, on its reply, hands the link to
            ' Timer6 the same way Timer4 does.
            Select Case SendParametrs2
                Case 0
                    SendParametrs2 = 1
                    ReDim Dataout(4)
                    ' Sa and Ga hold what the device returned for &H32, so this writes those
                    ' values back unchanged.
                    tmp2 = BitConverter.GetBytes(Sa)
                    Dataout(0) = &H33
                    Dataout(1) = tmp2(0)
                    Dataout(2) = tmp2(1)
                    tmp1 = BitConverter.GetBytes(Ga)
                    Dataout(3) = tmp1(0)
                    Dataout(4) = tmp1(1)
                    SendByte(Dataout)
                Case 1
                    SendParametrs2 = 0
                    Timer5.Enabled = False
                    RedyToReadParametrs = 1
                    RedyToReadParametrs2 = 0
                Case Else
            End Select
        End If
    End Sub

    ' ПРИЕМ И ЧТЕНИЕ ПАРАМЕТРОВ
    Private Sub Timer6_Tick(sender As System.Object, e As System.EventArgs) Handles Timer6.Tick
        ' Reply half: runs only while a poll awaits its answer and the last command in Dataout was
        ' one of the poll commands. Replies to other commands are left in place for the other
        ' timers.
        If RedyToReadParametrs = 2 And ReadyToReadBuf And (Dataout(0) = &H3E Or Dataout(0) = &H31 Or Dataout(0) = &H30 Or Dataout(0) = &H20 Or Dataout(0) = &H21) Then
            ReadyToReadBuf = False
            Buffer()
            ' ReadyToReadBuf was just cleared, so setting 1 here lets the request half below send
            ' the next poll in this same tick.
            RedyToReadParametrs = 1
            If Not CheckBox1.Checked Then
                ' ReadParametrs was already advanced when the poll was sent, so each case reads
                ' the previous poll's reply: 1 is the &H31 reply, 2 the &H3E reply, and 0 the &H30
                ' reply shown in row 7.
                Select Case ReadParametrs
                    Case 0
                        DATA_ADC = BitConverter.ToInt16(Datain, 0)
                        DataGridView2.Item(0, 7).Value = DATA_ADC
                    Case 1
                        DATA_ADC_TEMP = BitConverter.ToInt16(Datain, 0)
                    Case 2
                        ' DATA_TEMP moves halfway toward each reading and is shown in tenths: from
                        ' 200, a reading of 240 gives 220, shown as 22.0°C.
                        DATA_TEMP += 0.5 * (BitConverter.ToInt16(Datain, 0) - DATA_TEMP)
                        DataGridView2.Item(0, 8).Value = Format(DATA_TEMP / 10, "0.0") + "°C"
                End Select
                ' When another timer has asked for the link, RedyToReadParametrs drops to 0 and
                ' &H07 is sent, which also stops the request half below from running.
                If RedyToReadParametrs2 = 1 Then
                    RedyToReadParametrs = 0
                    ReDim Dataout(0)
                    Dataout(0) = &H7
                    SendByte(Dataout)
                End If
            Else
                ' Control mode cycles two polls: the &H21 reply is read as case 1 into DATA_TEMP
                ' and the &H20 reply as case 0 into DATA_ADC_NORM.
                Select Case ReadParametrs
                    Case 0
                        DATA_ADC_NORM = BitConverter.ToInt16(Datain, 0)
                        LabelADCNORM.Text = DATA_ADC_NORM
                    Case 1
                        DATA_TEMP += 0.5 * (BitConverter.ToInt16(Datain, 0) - DATA_TEMP)
                        LabelTEMP.Text = Format(DATA_TEMP / 10, "0.0") + "°C"
                End Select
                If RedyToReadParametrs2 = 1 Then
                    RedyToReadParametrs = 0
                    ReDim Dataout(0)
                    Dataout(0) = &H7
                    SendByte(Dataout)
                End If
            End If
        End If
        ' ЗАПРОС И ЧТЕНИЕ ПАРАМЕТРОВ
        If RedyToReadParametrs = 1 And Not ReadyToReadBuf Then
            RedyToReadParametrs = 2
            If Not CheckBox1.Checked Then
                Select Case ReadParametrs
                    Case 0
                        ReadParametrs = 1
                        ReDim Dataout(0)
                        Dataout(0) = &H31 'ADC, TEMP
                        SendByte(Dataout)
                    Case 1
                        ReadParametrs = 2
                        ReDim Dataout(0)
                        Dataout(0) = &H3E 'Temperatura
                        SendByte(Dataout)
                    Case 2
                        ReadParametrs = 0
                        ReDim Dataout(0)
                        Dataout(0) = &H30
                        SendByte(Dataout)
                    Case Else
                End Select
            Else
                Select Case ReadParametrs
                    Case 0
                        ReadParametrs = 1
                        ReDim Dataout(0)
                        Dataout(0) = &H21 'ADC, TEMP
                        SendByte(Dataout)
                    Case 1
                        ReadParametrs = 0
                        ReDim Dataout(0)
                        Dataout(0) = &H20
                        SendByte(Dataout)
                    Case Else
                End Select
            End If
        End If
    End Sub

End Class
