' Sets up and runs the serial link to the controller from the main form. On load, and on each
' click of the port list, it offers only the ports that can be opened. It also builds the default
' parameter structure and turns it into a 512-byte image through unmanaged memory and back. The
' connect button opens the chosen port and starts the timers. StatOff is the shared teardown: it
' stops every timer, closes the port and resets the structure, flags and tables, and SendByte
' calls it when a write fails. Every outgoing packet goes through SendByte, which frames the
' bytes, escapes them and appends the CRC checksum byte.
Option Strict Off

Imports System
Imports System.IO.Ports
Imports System.Threading
Imports System.Runtime.InteropServices 'Needed for the marshal. class

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Переменные при запуске формы
    Private Sub Main_form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load                                                                                               'При загрузки формы производится поиск и добавление в cmbPort списка существующих портов.
        ' The list holds only ports that open and close without error here, so a port that another
        ' program already holds is left out. If no port passes, cmbPort.Items(0) throws and
        ' control reaches the Catch below.
        Try
            myPort = IO.Ports.SerialPort.GetPortNames()
            ' The sort covers index 0 with a count of Length - 1. With no ports the count is -1,
            ' so Array.Sort throws and the Catch asks the user whether to go on.
            Array.Sort(myPort, 0, myPort.Length - 1)
            For i = 0 To UBound(myPort)
                Try
                    ' SerialPort1 is the same object the connect button opens later. Each probe
                    ' closes it again, so the form finishes loading with the port closed.
                    SerialPort1.PortName = myPort(i) 'присваиваем порт
                    SerialPort1.Open() 'Проверка наличия открытия порта
                    SerialPort1.Close() ' Закрываем открытый  порт
                    cmbPort.Items.Add(myPort(i)) ' Добавляем новую запись в Port Box 
                Catch ex As Exception
                End Try
            Next i
            ' Preselects the first usable port. This throws when the list is empty.
            cmbPort.Text = cmbPort.Items(0)
        Catch ex As Exception
            ' Yes lets the form finish loading with no port. Any other answer ends the process at
            ' once through End.
            Dim Message As MsgBoxResult = MsgBox("В системе отсутствует COM-порт." & vbNewLine & "Продолжить работу с программой?", MsgBoxStyle.YesNo, "Внимание!")
            If Message = MsgBoxResult.Yes Then
            Else
                End
            End If
        End Try
        Status.Text = "Отключено"
        ' The defaults built here are the same ones StatOff restores on every disconnect.
        InitSTRUC()    'Инициализация структуры
        Head()     'Заполняем заголовки таблиц
        Tabl()     'Заполняем столбцы в табличках номерами
        ' Dataout starts as a one-byte array. The same array carries one-byte commands to
        ' SendByte, as in upFirm_Click, which puts &H7 in it.
        ReDim Dataout(0)
        Dataout(0) = 0
        OLD = True
    End Sub

    'Инициализация структуры
    Private Sub InitSTRUC()                                                                                                                                                                                                         'Инициализация структуры для записи и чтения
        ' NormMain has three entries of 15 points. Entry 0 is set up here and copied to the other
        ' two, each with arrays of its own (see the end).
        STRUC.NormMain = New strNormP(2) {}
        ' Each NormMain table holds 15 Short values. &H7FFF is the largest Short value.
        STRUC.NormMain(0).InT = New Short() {0, &H7FFF, 0, 0, 0, 0, 0, 0, 0, 0, _
            0, 0, 0, 0, 0}
        STRUC.NormMain(0).Pnt = 1
        STRUC.NormMain(0).Din = New Short() {&H7FFF, &H7FFF, 0, 0, 0, 0, 0, 0, 0, 0, _
            0, 0, 0, 0, 0}
        STRUC.NormMain(0).R1 = 0
        STRUC.NormMain(0).Out = New Short() {0, &H7FFF, 0, 0, 0, 0, 0, 0, 0, 0, _
            0, 0, 0, 0, 0}
        STRUC.NormMain(0).R2 = 0
        STRUC.NormMain(0).Dout = New Short() {&H7FFF, &H7FFF, 0, 0, 0, 0, 0, 0, 0, 0, _
            0, 0, 0, 0, 0}
        STRUC.NormMain(0).R3 = 0
        STRUC.NormMain(1) = STRUC.NormMain(0)
        STRUC.NormMain(2) = STRUC.NormMain(0)
        ' NormTerm tables hold 7 values, not the 15 of NormMain. These arrays pass through
        ' GetByteStruc at the end of this method, so their lengths go into the byte image.
        STRUC.NormTerm.InT = New Short() {-350, -50, 200, 500, 0, 0, 0}
        STRUC.NormTerm.Pnt = 3
        STRUC.NormTerm.Din = New Short() {300, 250, 300, 300, 0, 0, 0}
        STRUC.NormTerm.R1 = 0
        STRUC.NormTerm.Out = New Short() {0, 0, 0, 0, 0, 0, 0}
        STRUC.NormTerm.R2 = 0
        STRUC.NormTerm.Dout = New Short() {0, 0, 0, 0, 0, 0, 0}
        STRUC.NormTerm.R3 = 0
        STRUC.ADC.Offset = 0
        STRUC.ADC.Gain = 0
        STRUC.ADC.Mode = &H89
        STRUC.ADC.R = 0
        STRUC.ADC.PreK = 2
        STRUC.ADC.PreF = 0
        STRUC.DAC.Enable = 1
        STRUC.DAC.R = 0
        STRUC.DAC.Offset = 0
        STRUC.DAC.Gain = 0
        STRUC.DAC.Type = 0
        STRUC.DAC.Range = 3
        STRUC.DAC.Clock = 5
        STRUC.DAC.StepR = 4
        STRUC.Digit.Enable = 0
        STRUC.Digit.R = 0
        STRUC.Digit.Prot = 0
        STRUC.Digit.Baud = 4
        STRUC.NumTabl = 0
        STRUC.TermCorr = 1
        STRUC.Filtr = 0
        ' STRUCread only gets its NormMain array resized here. Unlike the other three copies, it
        ' is not filled from the image below.
        ReDim STRUCread.NormMain(2)
        ReDim STRUCwrite.NormMain(2)
        ReDim STRUCtmp.NormMain(2)
        ' The write and temp copies start equal to the defaults. A structure copy shares its
        ' arrays, so each copy is made through the byte image and gets arrays of its own.
        Dim image As Byte() = GetByteStruc(STRUC)
        ' If GetByteStruc failed and returned Nothing, each GetStrucByte call lands in its own
        ' Catch and returns the default strData.
        STRUC = GetStrucByte(image)
        STRUCwrite = GetStrucByte(image)
        STRUCtmp = GetStrucByte(image)
    End Sub

    ''' <summary>
    ''' Returns a 512-byte image. The marshalled bytes of strData come first, and every byte past
    ''' Marshal.SizeOf(strData) stays &amp;HFF. For example, a 300-byte layout gives bytes 300 to
    ''' 511 equal to &amp;HFF. If marshalling throws, or the size exceeds 512 so that the copy
    ''' fails, the Catch falls off the end and the caller gets Nothing.
    ''' </summary>
    Public Function GetByteStruc(ByVal STRUCin As strData) As Byte()
        Try
            Dim STRUCOutT(511) As Byte
            For i0 = 0 To 511
                STRUCOutT(i0) = &HFF
            Next

            Dim Size As Integer
            Dim Pnt As IntPtr
            Size = Marshal.SizeOf(GetType(strData))
            Pnt = Marshal.AllocHGlobal(Size)
            Marshal.StructureToPtr(STRUCin, Pnt, True)
            ' Only Size bytes are copied, which keeps the &HFF fill behind the structure.
            Marshal.Copy(Pnt, STRUCOutT, 0, Size)
            Marshal.FreeHGlobal(Pnt)
            Return STRUCOutT
        Catch
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds a strData from an image made by GetByteStruc. It copies the first 511 bytes of
    ''' GetByte into a 512-byte unmanaged block and reads the structure from that block. GetByte
    ''' must hold at least 511 bytes, otherwise the copy throws and the Catch returns the default
    ''' strData. The Finally frees the block on both paths.
    ''' </summary>
    Public Function GetStrucByte(ByVal GetByte As Byte()) As strData
        Dim Pnt As IntPtr
        Try
            Pnt = Marshal.AllocHGlobal(512)
            Marshal.Copy(GetByte, 0, Pnt, 511)
            Dim StrucTmp As New strData
            StrucTmp.NormMain = New strNormP(2) {}
            ' PtrToStructure builds a new object with freshly created arrays. That is why
            ' InitSTRUC uses this function to make copies that share no arrays. Under Option
            ' Strict Off the Object result is converted to strData implicitly.
            StrucTmp = Marshal.PtrToStructure(Pnt, GetType(strData))
            Return StrucTmp
        Catch

        Finally
            Marshal.FreeHGlobal(Pnt)
        End Try
    End Function

    ''' <summary>
    ''' Empties both sets of 29 point boxes, Tochka0 to 28 and TochkaK0 to 28. StatOff calls it so
    ''' no value from the last connection stays on screen.
    ''' </summary>
    Public Sub KnopoTab()                                                                                                                                                                                                           'Сброс всех данных
        Tochka0.Text = Nothing
        Tochka1.Text = Nothing
        Tochka2.Text = Nothing
        Tochka3.Text = Nothing
        Tochka4.Text = Nothing
        Tochka5.Text = Nothing
        Tochka6.Text = Nothing
        Tochka7.Text = Nothing
        Tochka8.Text = Nothing
        Tochka9.Text = Nothing
        Tochka10.Text = Nothing
        Tochka11.Text = Nothing
        Tochka12.Text = Nothing
        Tochka13.Text = Nothing
        Tochka14.Text = Nothing
        Tochka15.Text = Nothing
        Tochka16.Text = Nothing
        Tochka17.Text = Nothing
        Tochka18.Text = Nothing
        Tochka19.Text = Nothing
        Tochka20.Text = Nothing
        Tochka21.Text = Nothing
        Tochka22.Text = Nothing
        Tochka23.Text = Nothing
        Tochka24.Text = Nothing
        Tochka25.Text = Nothing
        Tochka26.Text = Nothing
        Tochka27.Text = Nothing
        Tochka28.Text = Nothing
        TochkaK0.Text = Nothing
        TochkaK1.Text = Nothing
        TochkaK2.Text = Nothing
        TochkaK3.Text = Nothing
        TochkaK4.Text = Nothing
        TochkaK5.Text = Nothing
        TochkaK6.Text = Nothing
        TochkaK7.Text = Nothing
        TochkaK8.Text = Nothing
        TochkaK9.Text = Nothing
        TochkaK10.Text = Nothing
        TochkaK11.Text = Nothing
        TochkaK12.Text = Nothing
        TochkaK13.Text = Nothing
        TochkaK14.Text = Nothing
        TochkaK15.Text = Nothing
        TochkaK16.Text = Nothing
        TochkaK17.Text = Nothing
        TochkaK18.Text = Nothing
        TochkaK19.Text = Nothing
        TochkaK20.Text = Nothing
        TochkaK21.Text = Nothing
        TochkaK22.Text = Nothing
        TochkaK23.Text = Nothing
        TochkaK24.Text = Nothing
        TochkaK25.Text = Nothing
        TochkaK26.Text = Nothing
        TochkaK27.Text = Nothing
        TochkaK28.Text = Nothing
    End Sub

    'Выход из программы
    Private Sub ВыходToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ВыходToolStripMenuItem.Click                                                                    'Выход в Windows
        End
    End Sub

    'Номер порта
    Private Sub cmbPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPort.Click                                                                                  'Обновление списка ком-портов при открытии
        ' Rebuilds the port list with the same open-and-close probe used on load. With no ports,
        ' Array.Sort throws before Items.Clear runs, so the old entries stay in the list. Unlike
        ' the load handler, this one leaves cmbPort.Text unchanged.
        Try
            myPort = IO.Ports.SerialPort.GetPortNames()
            Array.Sort(myPort, 0, myPort.Length - 1)
            cmbPort.Items.Clear()
            For i = 0 To UBound(myPort)
                Try
                    ' btnConnect_Click disables cmbPort while a connection is open, so this probe
                    ' does not run against the connected port.
                    SerialPort1.PortName = myPort(i) 'присваиваем порт
                    SerialPort1.Open() 'Проверка наличия открытия порта
                    SerialPort1.Close() ' Закрываем открытый порт
                    cmbPort.Items.Add(myPort(i)) ' Добавляем новую запись в Port Box 
                Catch
                End Try
            Next i

        Catch ex As Exception
            Dim Message As MsgBoxResult = MsgBox("В системе отсутствует COM-порт." & vbNewLine & "Продолжить работу с программой?", MsgBoxStyle.YesNo, "Внимание!")
            If Message = MsgBoxResult.Yes Then
            Else
                End
            End If
        End Try
    End Sub

    'Манипуляции с файлом при прошивки
    Private Sub openFirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The dialog result is not checked here.
        OpenFileDialog1.ShowDialog()
    End Sub
    ''' <summary>
    ''' Prepares a firmware image and starts the upload. It stamps a CRC16 into the checksum blocks,
    ''' joins all segments into Datafirm, and splits them into 64-byte address rows in DataFirmBlok.
    ''' It then sends command &amp;H7 and starts Timer3.
    ''' </summary>
    Private Sub upFirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)                                                                                                                 'Прошивка контроллера
        Dim tmp As UInt32
        ' ReDim to -1 gives zero-length arrays, so Datafirm.Length starts at 0 for the append loop
        ' below.
        ReDim Datafirm(-1)
        ReDim Data(-1)
        ' The CRC stamping runs only when the first or second CleanAdr entry is &H1040.
        If CleanAdr(0) = &H1040 Or CleanAdr(1) = &H1040 Then
            Dim DataFirmByte1(&H1FFF) As Byte
            Dim i As Integer
            For i = 0 To &H1FFF
                DataFirmByte1(i) = DataFirmByte(0, i)
            Next
            ' Decodes the first &H2000 bytes of segment 0 with the system default code page.
            ' IndexOf returns -1 when a marker is missing, so hn or dat then becomes 2.
            Dim TextDat As String = System.Text.Encoding.Default.GetString(DataFirmByte1)
            Dim hn As Integer = TextDat.IndexOf("hn=") + 3
            Dim dat As Integer = TextDat.IndexOf("dp=") + 3
            ' Block i is the 64 bytes at offset i*64 of segment 0, matched to CleanAdr(i). The
            ' three address branches below do the same work.
            For i = 0 To 2
                If CleanAdr(i) = &H1000 Then
                    Dim buf0(61) As Byte
                    Dim j As Integer
                    For j = 0 To 61
                        buf0(j) = DataFirmByte(0, i * 64 + j)
                    Next
                    ' The CRC16 covers bytes 0 to 61 and is stored low byte first. For example,
                    ' &HA1B2 puts &HB2 at offset 62 and &HA1 at offset 63.
                    Dim buf00 As UInt16 = CRC16(buf0)
                    DataFirmByte(0, i * 64 + 62) = buf00 Mod 256
                    DataFirmByte(0, i * 64 + 63) = buf00 \ 256
                End If
                If CleanAdr(i) = &H1040 Then
                    Dim buf0(61) As Byte
                    Dim j As Integer
                    For j = 0 To 61
                        buf0(j) = DataFirmByte(0, i * 64 + j)
                    Next
                    Dim buf00 As UInt16 = CRC16(buf0)
                    DataFirmByte(0, i * 64 + 62) = buf00 Mod 256
                    DataFirmByte(0, i * 64 + 63) = buf00 \ 256
                End If
                If CleanAdr(i) = &H1080 Then
                    Dim buf0(61) As Byte
                    Dim j As Integer
                    For j = 0 To 61
                        buf0(j) = DataFirmByte(0, i * 64 + j)
                    Next
                    Dim buf00 As UInt16 = CRC16(buf0)
                    DataFirmByte(0, i * 64 + 62) = buf00 Mod 256
                    DataFirmByte(0, i * 64 + 63) = buf00 \ 256
                End If
            Next

        End If

        ' DataFirmAdr is read as two rows: row 0 holds a segment's start address and row 1 its
        ' byte count. Length / 2 is therefore the number of segments. Bytes are appended in
        ' segment order, and each ReDim Preserve grows Datafirm by one element.
        For j1 = 0 To DataFirmAdr.Length / 2 - 1
            For j As Integer = 0 To CInt(DataFirmAdr(1, j1) - 1)
                ReDim Preserve Datafirm(Datafirm.Length)
                Datafirm(Datafirm.Length - 1) = DataFirmByte(j1, j)
            Next j
        Next j1
        ' Each DataFirmBlok row holds the address in column 0 and 64 data bytes in columns 1 to
        ' 64. tmp counts the rows from 0, so DataFirmBlok needs one row for every 64-byte block.
        For j As Integer = 0 To CInt(DataFirmAdr.Length / 2 - 1)
            If DataFirmAdr(1, j) = &H40 Then
                DataFirmBlok(tmp, 0) = DataFirmAdr(0, j)
                For j1 = 0 To 63
                    DataFirmBlok(tmp, 1 + j1) = DataFirmByte(j, j1)
                Next
                tmp += 1
            Else
                ' A longer segment is split into rows whose addresses step by 64. For example,
                ' &H100 bytes at &H8000 give four rows at &H8000, &H8040, &H8080 and &H80C0.
                For j1 = 0 To CInt(DataFirmAdr(1, j) / 64 - 1)
                    For j2 = 0 To 63
                        DataFirmBlok(tmp, 1 + j2) = DataFirmByte(j, j2 + j1 * 64)
                    Next j2
                    ' CUShort throws an overflow exception if a block address passes &HFFFF.
                    DataFirmBlok(tmp, 0) = CUShort(DataFirmAdr(0, j) + j1 * 64)
                    tmp += 1
                Next j1
            End If
        Next j

        ' StatusFirm and TimeFirm go to 0 before Timer3 starts. StatOff sets both to 0 again and
        ' stops Timer3.
        StatusFirm = 0
        ReDim Dataout(0)
        Dataout(0) = &H7
        SendByte(Dataout)
        TimeFirm = 0
        Timer3.Enabled = True
    End Sub
    Private Sub downFirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)                                                                                                                    'Прочитать и сохранить контроллер 
        SaveFileDialog1.ShowDialog()
    End Sub

    'Кнопка: Связь
    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click                                                                                           'Кнопка подключения к СОМ-порту
        ' Both controls stay disabled while the port opens or closes, so a second click cannot
        ' overlap. The button is re-enabled at the end of this handler, but CheckBox1 only comes
        ' back in StatOff.
        btnConnect.Enabled = False
        CheckBox1.Enabled = False
        ' The caption chooses the direction: "Связь" connects and any other caption disconnects.
        ' StatOff puts "Связь" back.
        If btnConnect.Text = "Связь" Then                                                                                                                                                                           'Настройки при первом подключении
            Try
                SerialPort1.PortName = cmbPort.Text                                                                                                                                                                     'Всегда выводить номер порта
                ' Sets the link to 115200 baud, no parity, one stop bit and 8 data bits.
                SerialPort1.BaudRate = 115200
                SerialPort1.Parity = Parity.None
                SerialPort1.StopBits = StopBits.One
                SerialPort1.DataBits = 8
                SerialPort1.Open()                                                                                                                                                                                      'Включение СОМ-порта
                SerialPort1.RtsEnable = True
                btnConnect.Text = "Отключение"
                cmbPort.Enabled = False
                ' Yellow marks a connection in progress. StatOK turns it green and StatOff turns
                ' it red.
                statusColor.BackColor = Color.Yellow
                Status.Text = "Подключение..."
                ReadyToRead.Enabled = True
                ' Discards stale bytes before Timer1 starts.
                SerialPort1.DiscardOutBuffer()
                SerialPort1.DiscardInBuffer()
                Timer1.Enabled = True
            Catch
                ' Shows "Ошибка!" while the message box is open, then restores the saved status
                ' text.
                stat = Status.Text
                Status.Text = "Ошибка!"
                MsgBox("Ошибка открытия порта", MsgBoxStyle.Critical, "Внимание!") : Status.Text = stat

            End Try
        Else
            StatOff()                                                                                                                                                                                                   'Настройки при отключении
            ' Keeps the button disabled for another 100 ms after teardown.
            Threading.Thread.Sleep(100)
        End If
        btnConnect.Enabled = True
    End Sub

    'Кнопка: Расорганизация
    Private Sub btnDConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)                                                                                                              'Отключение связи в аварийной ситуации.
        ' BeginInvoke queues StatOff on the form's thread and returns at once, so the teardown
        ' runs after this handler finishes.
        Me.BeginInvoke(New MethodInvoker(AddressOf StatOff))
    End Sub

    'Включение фона подключения
    Private Sub StatOK()                                                                                                                                                                                          'Если есть связь с контроллером
        statusColor.BackColor = Color.Green
    End Sub

    'Отключение фона подключения
    Private Sub StatOff()                                                                                                                                                                                       'Отключение связи с контроллером
        ' The timers stop first, so no tick touches the port or the shared state while they are
        ' reset below.
        Timer1.Enabled = False
        Timer3.Enabled = False
        Timer4.Enabled = False
        Timer5.Enabled = False
        Timer6.Enabled = False
        ReadyToRead.Enabled = False
        TimerRekvizit.Enabled = False

        Panel2.Enabled = False
        Panel4.Enabled = False
        ReadyToReadBuf = False
        ' Errors here are ignored, so the rest of the reset still runs when the port was never
        ' opened.
        Try
            SerialPort1.DiscardOutBuffer()
            SerialPort1.DiscardInBuffer()
            SerialPort1.Close()
        Catch ex As Exception
        End Try

        KnopoTab()
        ' Restores the default structure and gives STRUC, STRUCwrite and STRUCtmp new arrays of
        ' their own.
        InitSTRUC()
        RadioButton1.Checked = True
        Status.Text = "Отключено"
        statusColor.BackColor = Color.Red
        ' Restoring this caption makes the next btnConnect click connect again.
        btnConnect.Text = "Связь"
        cmbPort.Enabled = True
        OneConnect = False
        OneConnectToRegular = False
        BackUp = False
        adr = &HE000
        TimeFirm = 0
        StatusFirm = 0
        StatusRekvizit = 0
        StatusCodGo = 0
        SendParametrs1 = 0
        SendParametrs2 = 0
        RedyToReadParametrs = 0
        RedyToReadParametrs2 = 0
        ReadParametrs = 0
        DATA_ADC = 0
        DATA_ADC_NORM = 0
        DCorr = 0
        SNCorr = 0
        OLDstad = 0
        OLD = True
        Label1.Text = Nothing
        CheckBox1.Enabled = True
        k = 0
        f = 0
        c = 0
        ReDim DataWithin(-1)
        ' DataGridView1 and DataGridView4 need at least NTochek rows, and DataGridView2 needs at
        ' least 9. With fewer, Item throws, and nothing here catches it.
        For j1 As Integer = 0 To NTochek - 1
            DataGridView1.Item(1, j1).Value() = Nothing
            DataGridView1.Item(2, j1).Value() = Nothing
            DataGridView4.Item(1, j1).Value() = Nothing
            DataGridView4.Item(2, j1).Value() = Nothing
            DataGridView4.Item(5, j1).Value() = Nothing
            DataGridView4.Item(6, j1).Value() = Nothing
        Next j1
        For j As Integer = 0 To 8
            DataGridView2.Item(0, j).Value() = Nothing
        Next j
    End Sub

    'Минимальный счёт для отправки
    Private Sub SendByte(ByVal Data As Byte())                                                                                                                                                                                  'Заворачивание пакета для отправки
        ' Frames Data as &HC0, then the escaped data bytes, then the escaped checksum, then &HC1.
        ' For example, {&H07} goes out as C0 07 F9 C1.
        Try
            ' This sum is not the local variable of the same name inside CRC.
            sum = CRC(Data)                                                                                                                                                                                            'Получение байта контрольной суммы
            SerialPort1.BaseStream.WriteByte(&HC0)                                                                                                                                                                     'Байт начала передачи
            For j As Integer = 0 To Data.Length - 1
                ' Escaping keeps &HC0 and &HC1 inside the packet from being read as frame
                ' delimiters. For example, {&HC0} goes out as C0 DB DC 40 C1.
                Select Case Data(j)
                    Case &HC0
                        SerialPort1.BaseStream.WriteByte(&HDB)                                                                                                                                                              'Замена Data=0xc0 на DB,DC
                        SerialPort1.BaseStream.WriteByte(&HDC)
                    Case &HDB
                        SerialPort1.BaseStream.WriteByte(&HDB)                                                                                                                                                              'Замена Data=0xdb на DB,DD
                        SerialPort1.BaseStream.WriteByte(&HDD)
                    Case &HC1
                        SerialPort1.BaseStream.WriteByte(&HDB)                                                                                                                                                              'Замена Data=0xc1 на DB,DE
                        SerialPort1.BaseStream.WriteByte(&HDE)
                    Case Else
                        SerialPort1.BaseStream.WriteByte(Data(j))                                                                                                                                                         'Засылка Data
                End Select
            Next j                                                                                                                                                                                                  'Счётчик
            ' The checksum is escaped by the same rule as the data bytes.
            Select Case sum
                Case &HC0
                    SerialPort1.BaseStream.WriteByte(&HDB)                                                                                                                                                              'Замена суммы=0xc0 на DB,DC
                    SerialPort1.BaseStream.WriteByte(&HDC)
                Case &HDB
                    SerialPort1.BaseStream.WriteByte(&HDB)                                                                                                                                                              'Замена суммы=0xdb на DB,DD
                    SerialPort1.BaseStream.WriteByte(&HDD)
                Case &HC1
                    SerialPort1.BaseStream.WriteByte(&HDB)                                                                                                                                                              'Замена суммы=0xc1 на DB,DE
                    SerialPort1.BaseStream.WriteByte(&HDE)
                Case Else
                    SerialPort1.BaseStream.WriteByte(sum)                                                                                                                                                               'Засылка суммы
            End Select
            SerialPort1.BaseStream.WriteByte(&HC1)                                                                                                                                                                      'Байт конца передачи
        Catch
            ' On any write error the connection is torn down before the message is shown. Bytes
            ' written before the error have already gone out.
            StatOff()
            MsgBox("Ошибка отправки данных в COM-порт", MsgBoxStyle.Critical, "Внимание!")
        End Try
    End Sub

    'Контрольная сумма
    Public Function CRC(ByVal Data() As Byte) As Byte                                                                                                                                                                           'Контрольная сумма
        ' Returns the two's complement of the byte sum, so the data plus the checksum add up to 0
        ' modulo 256. For example, {&H10, &H20} sums to &H30 and returns &HD0, since &H30 + &HD0 =
        ' &H100. An empty array returns 0.
        Dim sum As UInt32
        For j As Integer = 0 To Data.Length - 1
            sum = CUInt((sum + Data(j)) Mod &H100)
        Next j
        ' The zero case gives the same result as the formula below, because (&H100 - 0) Mod &H100
        ' = 0.
        If sum = 0 Then
            Return 0
        Else
            Return CByte((&H100 - sum) Mod &H100)
        End If
    End Function

End Class
