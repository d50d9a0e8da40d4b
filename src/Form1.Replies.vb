' Handles the replies of a serial device for Form1. ReadyToRead_Tick gathers port bytes in
' BufHard, cuts one C0…C1 frame into Buf and raises ReadyToReadBuf. The consumers (Timer1_Tick,
' Timer3_Tick, or the retry wait inside Buffer) clear that flag, and most of them then call
' Buffer. Buffer unescapes the frame, checks its last byte as a CRC and fills Datain. Handlers
' read Dataout(0), the command last sent, to tell which request a reply answers before choosing
' the next one. Timer1_Tick runs the polling, status and mode exchange and hands over to
' TimerRekvizit or Timer3; Timer3_Tick routes later replies by StatusFirm, including the
' three-step date rewrite in DataCorrect.
Imports System.Text
Imports System.IO


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works in three calls, one per reply, with DCorr holding the step; Timer3_Tick calls it while
    ''' StatusFirm is 4. The first call sends 1D 80 10. The second keeps the data of the reply to
    ''' that command and sends 1F 80 10. The third ignores its reply's data, rewrites one date field
    ''' in the kept block and writes the block back behind a 1B 80 10 header.
    ''' </summary>
    Public Sub DataCorrect()
        If DCorr = 0 Then
            ReDim Dataout(2)
            Dataout(0) = &H1D : Dataout(1) = &H80 : Dataout(2) = &H10
            DCorr = 1
            SendByte(Dataout)
        ElseIf DCorr = 1 Then
            For i As Integer = 0 To &H3F
                ' Datain must hold at least 64 bytes here. They are copied to DataRekviz3 because
                ' the next reply replaces Datain before the third step uses them.
                DataRekviz3(i) = Datain(i)
            Next i
            ReDim Dataout(2)
            Dataout(0) = &H1F : Dataout(1) = &H80 : Dataout(2) = &H10
            DCorr = 2
            SendByte(Dataout)
        ElseIf DCorr = 2 Then
            ' The kept block is searched as text for the keys "dc=" and "dt="; each index plus 3
            ' points to the first byte after its key.
            Dim TextData As String = System.Text.Encoding.Default.GetString(DataRekviz3)
            Dim indexdt As Integer = TextData.IndexOf("dc=") + 3
            Dim indextm As Integer = TextData.IndexOf("dt=") + 3
            ' The dd.MM.yy pattern always gives eight characters, which is why the loops below
            ' copy exactly eight bytes.
            Dim secondMas = System.Text.Encoding.Default.GetBytes(Format(DateTime.Now, "dd.MM.yy"))
            ' IndexOf gives -1 for a missing key, so its position becomes 2.
            If (indexdt < 3) Or (indextm < 3) Then
                'ошибка заполнения
                DataRekviz3(0) = &H64 ' d
                ' When either key is missing, both keys are rewritten at fixed places: dc= at
                ' bytes 0–2 with its value from byte 3, and dt= at bytes 9–11 with its value from
                ' byte 12.
                DataRekviz3(1) = &H63 ' c
                DataRekviz3(2) = &H3D ' =
                indexdt = 3
                DataRekviz3(9) = &H64 ' d
                DataRekviz3(10) = &H74 ' t
                DataRekviz3(11) = &H3D '=
                indextm = 12
            End If
            ' ParametrsWrite = 1 puts today's date after dc=, and any other value puts it after
            ' dt=, so only one field changes per pass.
            If ParametrsWrite = 1 Then
                For i As Integer = 0 To 7
                    DataRekviz3(i + indexdt) = secondMas(i)
                Next i
            Else
                For i As Integer = 0 To 7
                    DataRekviz3(i + indextm) = secondMas(i)
                Next i
            End If
            ' StatusFirm 5 sends the reply to this write to the serial-number check in
            ' Timer3_Tick. Resetting DCorr lets a later pass start again at the first step.
            StatusFirm = &H5
            DCorr = 0
            Dim buffer = New Byte(61) {}
            For i As Integer = 0 To 61
                buffer(i) = DataRekviz3(i)
            Next
            ' The checksum covers bytes 0–61 and is stored low byte first in the last two bytes.
            ' For example, a CRC of &H1234 gives byte 62 = &H34 and byte 63 = &H12.
            Dim CRC As UInt16 = CRC16(buffer)
            DataRekviz3(62) = CRC Mod 256
            DataRekviz3(63) = CRC \ 256
            ' 67 bytes: the three header bytes followed by the whole 64-byte block, checksum
            ' included.
            ReDim Dataout(66)
            Dataout(0) = &H1B : Dataout(1) = &H80 : Dataout(2) = &H10
            For i As Integer = 0 To &H3F
                Dataout(i + 3) = DataRekviz3(i)
            Next
            SendByte(Dataout)
        End If
    End Sub

    ''' <summary>
    ''' Decodes the frame cut into Buf. Its first and last bytes are the C0 and C1 markers, so the
    ''' loop skips them. The result goes to Bufin, and once its last byte passes the CRC check, to
    ''' Datain.
    ''' </summary>
    Private Sub Buffer()
        ' i counts bytes written to Bufin. It runs apart from i1 because an escape pair uses two
        ' source bytes for one decoded byte.
        Dim i As UInt32 = 0
        Datain = New Byte() {} : Bufin = New Byte() {}
        For i1 As Integer = 1 To Buf.Length - 2
            ' Escape pairs: DB DC gives C0, DB DD gives DB, DB DE gives C1. For example, C0 05 DB
            ' DC 07 C1 decodes to Bufin 05 C0 07.
            If Buf(i1) = &HDB Then
                i1 += 1
                ' Each decoded byte grows Bufin by one element before it is stored.
                ReDim Preserve Bufin(Bufin.Length)
                Select Case Buf(i1)
                    Case &HDC
                        Bufin(i) = &HC0
                    Case &HDD
                        Bufin(i) = &HDB
                    Case &HDE
                        Bufin(i) = &HC1
                    Case Else
                        Bufin(i) = &HDB
                        ' Stepping back undoes the i1 += 1, so the byte after a lone DB is read
                        ' normally on the next pass. When DB is the last byte before C1, the loop
                        ' simply ends.
                        i1 -= 1
                End Select
            Else
                ReDim Preserve Bufin(Bufin.Length)
                Bufin(i) = Buf(i1)
            End If
            i += 1
        Next

        ' Datain is sized for Bufin without its first and last bytes but is filled only when the
        ' check passes, so a rejected frame leaves it zero-filled at that size. With Bufin 05 C0
        ' 07, the CRC of 05 C0 is compared with 07, and on a match Datain becomes the single byte
        ' C0.
        ReDim Datain(Bufin.Length - 3)
        Dim BufError(Bufin.Length - 2) As Byte
        ' создаем массив для проверки CRC - без последнего байта пакета(т.е. контрольной суммы)
        For i1 As Integer = 0 To Bufin.Length - 2
            BufError(i1) = Bufin(i1)
        Next
        ' Проверка контрольной суммы
        If CRC(BufError) = Bufin(Bufin.Length - 1) Then
            ' Пакет проверен. Записываем данные в PackIn (включая адрес устройства)
            For i1 As Integer = 1 To Bufin.Length - 2
                Datain(i1 - 1) = Bufin(i1)
            Next
            ' A good frame resets err, so the limit below counts bad frames in a row.
            err = 0
            StatOK()
            ' Bufin(0) is the reply's result code. Zero passes silently; each listed error code
            ' stops ticking through DeInitTick and shows its message; any other code is ignored.
            ' Callers go on to read Datain in every case.
            Select Case Bufin(0)
                Case &H0
                Case &H1
                    DeInitTick()
                    MsgBox("ЦУ: Неизвестная команда", MsgBoxStyle.Critical, "Внимание!")
                Case &H2
                    DeInitTick()
                    MsgBox("ЦУ: Неверный формат", MsgBoxStyle.Critical, "Внимание!")
                Case &H3
                    DeInitTick()
                    MsgBox("ЦУ: Некорректный аргумент", MsgBoxStyle.Critical, "Внимание!")
                Case &H7
                    DeInitTick()
                    MsgBox("ЦУ: Не найдены Реквизиты", MsgBoxStyle.Critical, "Внимание!")
                Case &H11
                    DeInitTick()
                    MsgBox("ЦУ: Некорректный адрес", MsgBoxStyle.Critical, "Внимание!")
                Case &H12
                    DeInitTick()
                    MsgBox("ЦУ: Запрещенный адрес", MsgBoxStyle.Critical, "Внимание!")
            End Select
        Else
            err += 1
            ' On the third bad frame in a row the link is switched off and nothing is resent.
            ' Earlier failures resend Dataout and decode the new reply by calling Buffer again, so
            ' the caller reads the retry's Datain.
            If err = 3 Then
                ' Оповещение при ошибок
                err = 0
                StatOff()
                MsgBox("Ошибка пакета", MsgBoxStyle.Critical, "Внимание!")
            Else
                SendByte(Dataout)
                ' This tick holds the form's thread, so the ReadyToRead timer cannot run: its
                ' handler is called here until the next frame is cut, and that frame taken. A
                ' frame that has not come within a second, or a port that closed meanwhile, leaves
                ' the bad frame in Buf, so it counts as one more bad packet.
                Dim waitUntil As Date = Date.Now.AddSeconds(1)
                While Not (ReadyToReadBuf) And SerialPort1.IsOpen And Date.Now < waitUntil : Threading.Thread.Sleep(50) : ReadyToRead_Tick(Nothing, Nothing) : End While
                ReadyToReadBuf = False
                Buffer()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Handles one frame or one request per tick. With a frame ready, it either recognises the
    ''' fixed answer of an older device (when OLD is set) or decodes a regular reply and picks the
    ''' next command from Dataout(0). Without a usable frame it sends requests, alternating the
    ''' regular 07 with an older-format probe. It hands polling over by stopping itself and enabling
    ''' TimerRekvizit or Timer3.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' OLD here still holds the value set on an earlier tick, so the fixed answer is recognised
        ' only after the older-format probe has been sent.
        If ReadyToReadBuf And OLD And (RedyToReadParametrs = &H0) Then
            ReadyToReadBuf = False
            Dim oldAnswer() As Byte = New Byte() {&HC0, &H12, &H0, &H80, &H0, &H0, &HF, &H6A, &HAD, &HC1}
            For i As Integer = 0 To (oldAnswer.Length - 1)
                ' Any mismatch jumps to CheckRegular with ReadyToReadBuf already False, so the
                ' regular branch is skipped and the frame is dropped. Buf must hold at least the
                ' ten compared bytes.
                If Not (Buf(i) = oldAnswer(i)) Then GoTo CheckRegular
            Next

            ' On a match, the program held in My.Resources.Tarirovka is written to a Tarirovka
            ' folder under the temp path, Tarirovka.pts is copied there from the current
            ' directory, and the program is started. The inner Try blocks ignore failed deletes,
            ' writes and copies, so only folder creation or Process.Start reach the outer Catch.
            ' The End after it closes the application in either case.
            Try
                Dim str As String = System.IO.Path.GetTempPath()
                Dim s3 As String = str + "\Tarirovka\Tarirovka.exe"
                Try
                    My.Computer.FileSystem.DeleteFile(str + "\Tarirovka\Tarirovka.pts")
                Catch ex As Exception

                Finally
                End Try
                My.Computer.FileSystem.CreateDirectory(str + "\Tarirovka")
                Try
                    IO.File.WriteAllBytes(s3, My.Resources.Tarirovka)
                    My.Computer.FileSystem.CopyFile("Tarirovka.pts", str + "\Tarirovka\Tarirovka.pts")
                Catch ex As Exception

                Finally
                End Try
                Process.Start(str + "\Tarirovka\Tarirovka.exe")
            Catch ex As Exception
                Timer1.Enabled = False
                MsgBox("Для продолжения работы с данным датчиком запустите приложение Tarirovka 1.5", MsgBoxStyle.Critical, "Внимание!")
            End Try
            End
        End If
' Takes a frame only with no parameter read pending and OLD False. OneConnect marks a reply in
' hand; the Else branch sends nothing new while it is True.
CheckRegular: If ReadyToReadBuf And (RedyToReadParametrs = &H0) And Not OLD Then
            OneConnect = True
            ReadyToReadBuf = False
            Buffer()
            ' CheckBox1 picks between two flows. Unchecked, the device is brought to the mode in
            ' StatusCodGo. Checked, it is kept in mode 1.
            If Not CheckBox1.Checked Then
                ' Dataout(0) = &H1 means this reply answers a status request. Datain(0) is the
                ' status class and Datain(1) its detail, both shown in hex on Label1.
                If Dataout(0) = &H1 Then
                    Label1.Text = "Статус: " & Hex(Datain(0)) & "." & Hex(Datain(1))
                    Select Case Datain(0)
                        Case &H0
                            'All Good
                            StatusErr = &H0
                            ReDim Dataout(0)
                            Dataout(0) = &H32 'нет ошибок. Читаем реквизиты 
                            SendByte(Dataout)
                            ' This case has no Exit Sub, but every block below tests Dataout(0)
                            ' for 01 or 07 and it now holds 32, so none of them acts.
                            Timer1.Enabled = False
                            TimerRekvizit.Enabled = True

                        Case &H1 'Сбросить счетчик ошибок
                            Select Case Datain(1)
                                Case &H0
                                    StatusErr = &H1
                                    ' StatusErr is set before BackgroundWorker1 starts. Each
                                    ' error-counter case then sends 32 and hands over to
                                    ' TimerRekvizit, just as a good status does.
                                    BackgroundWorker1.RunWorkerAsync()
                                    ReDim Dataout(0)
                                    Dataout(0) = &H32 'нет ошибок. Читаем реквизиты
                                    SendByte(Dataout)
                                    Timer1.Enabled = False
                                    TimerRekvizit.Enabled = True
                                    Exit Sub
                                Case &H1
                                    StatusErr = &H2
                                    BackgroundWorker1.RunWorkerAsync()
                                    ReDim Dataout(0)
                                    Dataout(0) = &H32 'нет ошибок. Читаем реквизиты
                                    SendByte(Dataout)
                                    Timer1.Enabled = False
                                    TimerRekvizit.Enabled = True
                                    Exit Sub
                                Case Else
                                    StatusErr = &H3
                                    BackgroundWorker1.RunWorkerAsync()
                                    ReDim Dataout(0)
                                    Dataout(0) = &H32 'нет ошибок. Читаем реквизиты
                                    SendByte(Dataout)
                                    Timer1.Enabled = False
                                    TimerRekvizit.Enabled = True
                                    Exit Sub
                            End Select


                        Case &H2 'Разрушена таблица
                            ' Only detail 1 is handled. Any other detail sends nothing, so polling
                            ' resumes from the Else branch on a later tick.
                            Select Case Datain(1)
                                Case &H1
                                    StatusErr = &H4
                                    BackgroundWorker1.RunWorkerAsync()
                                    ReDim Dataout(0)
                                    Dataout(0) = &H7 'читаем реквизиты, т.к. была разрушена Таблица
                                    SendByte(Dataout)
                                    Timer1.Enabled = False
                                    TimerRekvizit.Enabled = True
                                    Exit Sub
                            End Select
                        Case &H3 'Аппаратные ошибки
                            Select Case Datain(1)
                                Case &H5
                                    StatusErr = &H5
                                    MsgBox("Аппаратная ошибка: Неисправен чип АЦП", MsgBoxStyle.Critical, "Внимание!")
                                    StatOff()
                                    Timer1.Enabled = False
                                Case &H6
                                    StatusErr = &H6
                                    MsgBox("Аппаратная ошибка: Обрыв моста", MsgBoxStyle.Critical, "Внимание!")
                                    StatOff()
                                    Timer1.Enabled = False
                                Case &H7
                                    StatusErr = &H7
                                    MsgBox("Аппаратная ошибка: Неисправен чип ЦАП", MsgBoxStyle.Critical, "Внимание!")
                                    StatOff()
                                    Timer1.Enabled = False
                                ' A faulty temperature sensor is reported, but unlike the other
                                ' hardware errors it does not stop the flow: the requisites are
                                ' still read.
                                Case &H8 'Неисправен датчик температуры
                                    StatusErr = &H8
                                    MsgBox("Аппаратная ошибка: Неисправность датчика температуры", MsgBoxStyle.Critical, "Внимание!")
                                    ReDim Dataout(0)
                                    Dataout(0) = &H32 'нет ошибок. Читаем реквизиты
                                    SendByte(Dataout)
                                    Timer1.Enabled = False
                                    TimerRekvizit.Enabled = True
                                    Exit Sub
                                Case Else
                                    StatusErr = &HFF 'Аппаратная ошибка
                                    Timer1.Enabled = False
                                    StatOff()
                                    MsgBox("Аппаратная ошибка", MsgBoxStyle.Critical, "Внимание!")
                            End Select
                    End Select

                End If
                ' Each block below handles the reply to a 07 request, whose Datain(0) is stored as
                ' StatusCod (1, 81 or 89), and StatusCodGo is the mode wanted. Until they match,
                ' 0F plus the wanted mode is sent. The reply to 0F matches no branch, so polling
                ' resumes and a later 07 reply is checked again. With StatusCodGo 0 the wanted
                ' mode is 81, and a match sends 1D C0 FF and hands over to TimerRekvizit.
                If StatusCodGo = 0 Then
                    If Dataout(0) = &H7 Then
                        Select Case Datain(0)
                            Case &H1
                                StatusCod = &H1
                                statusColor.BackColor = Color.Yellow
                                ReDim Dataout(1)
                                Dataout(0) = &HF : Dataout(1) = &H81 'Запрос Статуса режим 1
                                SendByte(Dataout)
                                OneConnect = False
                            Case &H81
                                StatusCod = &H81
                                ReDim Dataout(2)
                                Dataout(0) = &H1D : Dataout(1) = &HC0 : Dataout(2) = &HFF 'Очистить Память
                                SendByte(Dataout)
                                OneConnect = False
                                Timer1.Enabled = False
                                TimerRekvizit.Enabled = True
                                Exit Sub
                            Case &H89
                                StatusCod = &H89
                                statusColor.BackColor = Color.Yellow
                                ReDim Dataout(1)
                                Dataout(0) = &HF : Dataout(1) = &H81 'Запрос Статуса режим 1
                                SendByte(Dataout)
                                OneConnect = False
                        End Select
                    End If
                End If
                ' Wanted mode 89: a match sends the 01 status request, whose reply the Dataout(0)
                ' = &H1 block above handles.
                If StatusCodGo = &H89 Then
                    If Dataout(0) = &H7 Then
                        Select Case Datain(0)
                            Case &H1
                                StatusCod = &H1
                                statusColor.BackColor = Color.Yellow
                                ReDim Dataout(1)
                                Dataout(0) = &HF : Dataout(1) = &H89 'Запрос Статуса режим 1
                                SendByte(Dataout)
                                OneConnect = False
                            Case &H81
                                StatusCod = &H81
                                statusColor.BackColor = Color.Yellow
                                ReDim Dataout(1)
                                Dataout(0) = &HF : Dataout(1) = &H89 'Запрос Статуса режим 1
                                SendByte(Dataout)
                                OneConnect = False
                            Case &H89
                                StatusCod = &H89
                                ReDim Dataout(0)
                                Dataout(0) = &H1 'Запрос обычный
                                SendByte(Dataout)
                                OneConnect = False
                        End Select
                    End If
                End If
                ' Wanted mode 81: a match stops Timer1, sends 07 and enables Timer3, so the reply
                ' to that 07 is the first frame Timer3_Tick routes by StatusFirm.
                If StatusCodGo = &H81 Then
                    If Dataout(0) = &H7 Then
                        Select Case Datain(0)
                            Case &H1
                                StatusCod = &H1
                                statusColor.BackColor = Color.Yellow
                                ReDim Dataout(1)
                                Dataout(0) = &HF : Dataout(1) = &H81 'Запрос обычный
                                SendByte(Dataout)
                                OneConnect = False
                            Case &H81
                                StatusCod = &H81
                                Timer1.Enabled = False
                                OneConnect = False
                                ReDim Dataout(0)
                                Dataout(0) = &H7 'Запрос обычный
                                SendByte(Dataout)
                                Timer3.Enabled = True
                            Case &H89
                                StatusCod = &H89
                                statusColor.BackColor = Color.Yellow
                                ReDim Dataout(1)
                                Dataout(0) = &HF : Dataout(1) = &H81 'Запрос статуса
                                SendByte(Dataout)
                                OneConnect = False
                        End Select
                    End If
                End If
            Else 'If Checkbox1 Checked
                ' In the checked flow a good status sends the two bytes 00 00 before handing over,
                ' and error counters lead to a 07 request. A destroyed table or any hardware
                ' error, including the temperature sensor, stops polling.
                If Dataout(0) = &H1 Then
                    Label1.Text = "Статус: " & Hex(Datain(0)) & "." & Hex(Datain(1))
                    Select Case Datain(0)
                        Case &H0
                            'All Good
                            StatusErr = &H0
                            ReDim Dataout(1)
                            Dataout(0) = &H0
                            SendByte(Dataout)
                            Timer1.Enabled = False
                            TimerRekvizit.Enabled = True
                            Exit Sub
                        Case &H1 'Сбросить счетчик ошибок
                            Select Case Datain(1)
                                Case &H0
                                    StatusErr = &H1
                                    BackgroundWorker1.RunWorkerAsync()
                                    ReDim Dataout(0)
                                    Dataout(0) = &H7 'Запрос обычный
                                    SendByte(Dataout)
                                    Timer1.Enabled = False
                                    TimerRekvizit.Enabled = True
                                    Exit Sub
                                Case &H1
                                    StatusErr = &H2
                                    BackgroundWorker1.RunWorkerAsync()
                                    ReDim Dataout(0)
                                    Dataout(0) = &H7 'Запрос обычный
                                    SendByte(Dataout)
                                    Timer1.Enabled = False
                                    TimerRekvizit.Enabled = True
                                    Exit Sub
                                Case Else
                                    StatusErr = &H3
                                    BackgroundWorker1.RunWorkerAsync()
                                    ReDim Dataout(0)
                                    Dataout(0) = &H7 'Запрос обычный
                                    SendByte(Dataout)
                                    Timer1.Enabled = False
                                    TimerRekvizit.Enabled = True
                                    Exit Sub
                            End Select

                        Case &H2 'Разрушена таблица
                            Select Case Datain(1)
                                Case &H1
                                    StatusErr = &H4
                                    Timer1.Enabled = False
                                    StatOff()
                                    MsgBox("Разрушена тарировочная таблица", MsgBoxStyle.Critical, "Внимание!")
                            End Select
                        Case &H3 'аппаратные ошибки
                            Select Case Datain(1)
                                Case &H5
                                    StatusErr = &H5
                                    Timer1.Enabled = False
                                    StatOff()
                                    MsgBox("Аппаратная ошибка: Неисправен чип АЦП", MsgBoxStyle.Critical, "Внимание!")
                                Case &H6
                                    StatusErr = &H6
                                    Timer1.Enabled = False
                                    StatOff()
                                    MsgBox("Аппаратная ошибка: Обрыв моста", MsgBoxStyle.Critical, "Внимание!")
                                Case &H7
                                    StatusErr = &H7
                                    MsgBox("Аппаратная ошибка: Неисправен чип ЦАП", MsgBoxStyle.Critical, "Внимание!")
                                    StatOff()
                                    Timer1.Enabled = False
                                Case &H8
                                    StatusErr = &H8
                                    Timer1.Enabled = False
                                    StatOff()
                                    MsgBox("Аппаратная ошибка: Неисправность датчика температуры", MsgBoxStyle.Critical, "Внимание!")

                                Case Else
                                    StatusErr = &HFF
                                    Timer1.Enabled = False
                                    StatOff()
                                    MsgBox("Аппаратная ошибка", MsgBoxStyle.Critical, "Внимание!")
                            End Select
                    End Select
                End If

                If Dataout(0) = &H7 Then
                    ' While this flag is set, every 07 reply is answered with 01 without reading
                    ' its mode. It is cleared only in the mode-1 case below.
                    If OneConnectToRegular Then
                        StatusCod = &H1
                        ReDim Dataout(0)
                        Dataout(0) = &H1 'Запрос обычный
                        SendByte(Dataout)
                        OneConnect = False
                        Exit Sub
                    End If
                    ' A reply in mode 81 or 89 sends 0F 01 and sets the flag, so once the device
                    ' has been asked to switch, the next 07 reply goes straight to the status
                    ' request.
                    Select Case Datain(0)
                        Case &H1
                            StatusCod = &H1
                            ReDim Dataout(0)
                            Dataout(0) = &H1 'Запрос обычный
                            SendByte(Dataout)
                            OneConnect = False
                            OneConnectToRegular = False
                        Case &H81
                            StatusCod = &H81
                            statusColor.BackColor = Color.Yellow
                            ReDim Dataout(1)
                            Dataout(0) = &HF : Dataout(1) = &H1 'Запрос обычный
                            SendByte(Dataout)
                            OneConnect = False
                            OneConnectToRegular = True
                        Case &H89
                            StatusCod = &H89
                            statusColor.BackColor = Color.Yellow
                            ReDim Dataout(1)
                            Dataout(0) = &HF : Dataout(1) = &H1 'Запрос обычный
                            SendByte(Dataout)
                            OneConnect = False
                            OneConnectToRegular = True

                    End Select
                End If
            End If
            'Отправямая комманда и принятая не совпадают
            If (Not (Dataout(0) = &H7)) Or (Not (Dataout(0) = &H1)) Then OneConnect = False
        Else 'если считывание в ОЗУ не получается
            ' Runs when no frame was taken this tick. OLD flips by OLDstad, so the ticks that send
            ' alternate between the probe and 07. For example, a tick that sends the probe sets
            ' OLDstad to 1, which makes OLD False next time, so that tick sends 07 and sets
            ' OLDstad back to 0.
            If OLDstad = &H1 Then
                OLD = False
            Else
                OLD = True
            End If
            ' Sends only while no reply is in hand and no parameter read is pending.
            If ((Not OneConnect) And (RedyToReadParametrs = &H0) And Not OLD) Then 'нет обращений по другим функциям и по конфигу в этот момент
                ReDim Dataout(0)
                Dataout(0) = &H7 'Запрос обычный
                SendByte(Dataout)
                OLDstad = &H0
            End If
            If ((Not OneConnect) And OLD And (ParametrsWrite = &H0)) Then 'нет обращения по другим функциям
                ' The probe begins with C0 and ends with C1, so it is written byte by byte
                ' straight to the port's stream rather than through SendByte. It also replaces
                ' Dataout, so a retry in Buffer would resend it.
                Dataout = New Byte() {&HC0, &H12, &H3F, &H0, &H0, &H8, &H91, &HD1, &HC1}
                For ind As Integer = 0 To (Dataout.Length - 1)
                    SerialPort1.BaseStream.WriteByte(Dataout(ind))
                Next
                OLDstad = &H1
            End If
            ' During a parameter write OLDstad is held at 1, which keeps OLD False on the next
            ' tick, so only 07 requests go out.
            If Not (ParametrsWrite = &H0) Then
                OLDstad = &H1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes over from Timer1 for the firmware steps. It decodes each ready frame and passes it to
    ''' the handler chosen by StatusFirm; case 6 uses up the frame without acting. After
    ''' DataCorrect, the sequence runs 4 to 5, then to 8 when the serial number and height are
    ''' unchanged.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer3.Tick
        If (ReadyToReadBuf And (RedyToReadParametrs = &H0)) Then
            ReadyToReadBuf = False
            Buffer()
            Select Case StatusFirm
                Case &H0
                    'Вычитывание идёт в другой функции
                    FirmRead()
                Case &H1
                    'Очистка памяти идёт в другой функции
                    MemoryClean()
                Case &H2
                    'Коррекция идет в другой функции
                    FirmCorrect()
                Case &H3
                    'Запись программы идет в другой функции
                    FirmBurn()
                Case &H4
                    DataCorrect()
                Case &H5
                    Try
                        ' The first column's rows 3 and 2 of DataGridView2 are compared with SNold
                        ' and HIold. A change in either, or a cell CInt cannot convert, goes to
                        ' SNCorrect. Otherwise StatusFirm 8 and a 07 request end the sequence on
                        ' the next reply.
                        If ((Not (SNold = CInt(DataGridView2.Item(0, 3).Value))) Or (Not (HIold = CInt(DataGridView2.Item(0, 2).Value)))) Then
                            SNCorrect()
                        Else
                            StatusFirm = 8
                            ReDim Dataout(0)
                            Dataout(0) = &H7 'Запрос обычный
                            SendByte(Dataout)
                        End If
                    Catch ex As Exception
                        'Коррекция серийного номера и высоты индикации идет в другой функции
                        SNCorrect()
                    End Try
                Case &H6
                ' Case 8 restarts Timer1 with StatusCodGo 89, so the device is moved to mode 89
                ' and then asked for its status.
                Case &H8
                    StatusFirm = &H0
                    StatusCodGo = &H89
                    Timer3.Enabled = False
                    Timer1.Enabled = True
                    CheckBox1.Enabled = True
                    ParametrsWrite = &H0
                ' Case 10 stops Timer3 without restarting Timer1.
                Case &H10
                    Timer3.Enabled = False
                    ParametrsWrite = &H0
                    MsgBox("Ошибка CRC16", MsgBoxStyle.Critical, "Внимание!")
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Reading pauses while a cut frame waits in Buf; new bytes stay in the port's buffer until a
    ''' consumer clears ReadyToReadBuf. Any exception here, such as reading a closed port, turns the
    ''' link off with a message.
    ''' </summary>
    Private Sub ReadyToRead_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReadyToRead.Tick
        Try
            If ((SerialPort1.BytesToRead <> 0) And (Not ReadyToReadBuf)) Then 'Если есть данные в приемном буфере
                ' Count is the old length, so new bytes go after it. For example, with 4 bytes
                ' held and 3 waiting, BufHard grows to 7 and the new bytes fill indexes 4–6.
                Dim Count As UInt32 = BufHard.Length : Dim Count1 As UInt32 = SerialPort1.BytesToRead
                ReDim Preserve BufHard(CInt(BufHard.Length - 1 + Count1))
                For i As Long = 0 To (Count1 - 1)
                    BufHard(CInt(i + Count)) = SerialPort1.ReadByte
                Next

            End If
            If ((BufHard.Length <> 0) And (Not ReadyToReadBuf)) Then
                Dim byte1 As Byte = &HC0 : Dim byte2 As Byte = &HC1
                Dim indexfirst As Integer = Array.IndexOf(BufHard, byte1)
                ' A C0 at index 0 needs no shift. With no C0 at all (index -1) nothing is dropped.
                If (indexfirst > 0) Then
                    For i As Integer = 0 To (BufHard.Length - 1 - indexfirst)
                        BufHard(i) = BufHard(i + indexfirst)
                    Next
                    ReDim Preserve BufHard(BufHard.Length - 1 - indexfirst)
                End If
                ' The end marker is looked for once the bytes before C0 are dropped, so a C1 left
                ' from a partial frame goes with them. Without a C0 the bytes wait for one.
                Dim indexlast As Integer = Array.IndexOf(BufHard, byte2)

                ' An indexlast below 2 means no C1 yet (-1) or one within the first two bytes;
                ' either way nothing is cut this tick.
                If (indexlast < 2) Or (indexfirst < 0) Then Exit Sub

                ' With BufHard = xx C0 12 34 C1, Buf gets the four bytes C0 12 34 C1, and anything
                ' after C1 moves to the front of BufHard.
                ReDim Buf(indexlast)

                For i As Integer = 0 To indexlast
                    Buf(i) = BufHard(i)
                Next
                ' For example, 7 bytes with C1 at 3 keep bytes 4–6 as the new 0–2. With nothing
                ' after C1, ReDim to -1 leaves an empty array.
                For i As Integer = 0 To (BufHard.Length - indexlast - 2)
                    BufHard(i) = BufHard(i + indexlast + 1)
                Next
                ReDim Preserve BufHard(BufHard.Length - indexlast - 2)
                ' The flag hands Buf to whichever consumer runs next and holds reading until that
                ' consumer clears it.
                ReadyToReadBuf = True
                Exit Sub
            Else : Exit Sub
            End If

        Catch ex As Exception
            StatOff()
            MsgBox("Недоступен COM-порт!", MsgBoxStyle.Critical, "Внимание!")
        End Try

    End Sub

    ''' <summary>
    ''' TimeFirm is only read here. While it is above 200, every tick calls StatOff and shows the
    ''' timeout message.
    ''' </summary>
    Private Sub StopProg_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopProg.Tick
        If (TimeFirm > 200) Then
            StatOff()
            MsgBox("Превышен интервал ожидания!" + vbCrLf + "Попробуйте ещё раз!",
                   MsgBoxStyle.Critical, "Ошибка обновления!")
        End If
    End Sub

End Class
