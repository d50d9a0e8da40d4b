' Loads a text firmware image, checks it and sends it to a device over the serial link, then reads
' memory back and compares checksums; it also reads, edits and writes a 512-byte parameter block
' and a 64-byte block that holds a serial number and index. OpenFile fills DataFirmAdr,
' DataFirmByte, Datafirm and CleanAdr, and adds to tiktakfirm, the step count that every packet
' sent also adds to. FirmBurn, MemoryClean, FirmRead, FirmRead2 and SNCorrect each send one packet
' per call and keep their place in shared counters (f, c, k, SNCorr) and in adr, so each must be
' called again once the device answers. Each sequence ends by sending the single byte 7 and
' setting StatusFirm or StatusRead to say which stage has finished.
Imports System.IO.Ports
Imports System.Text
Imports System.Threading
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    'Firmware - Данные прошивки, переданные из файла в виде текста
    'Datafirm - Двоичное представление прошивки
    'DataFirmByte - Двоичное представление прошивки - адресная часть отсутствует, все блоки по 8192 байта
    'DataFirmAdr - Адреса и размеры блоков в DataFirmByte
    'CleanAdr - Адреса блоков для очистки

    Public Function CRC16(ByVal Data() As Byte) As UInt16
        Dim Reg16 As UInt32 = &HFFFFUI
        For s As Integer = 0 To Data.Length - 1
            ' Each byte is XORed into the low 8 bits, then eight shift steps fold it in; the
            ' register never goes above &HFFFF, so the conversion below cannot overflow.
            Reg16 = Reg16 Xor Data(s)
            For i As Integer = 0 To 7
                If (Reg16 And &H1UI) <> 0 Then
                    Reg16 = (Reg16 >> 1) Xor &HA001UI
                Else
                    Reg16 >>= 1
                End If
            Next
        Next
        Return Convert.ToUInt16(Reg16)
    End Function
    Sub OpenFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFileDialog1.FileOk
        Dim adrCount As UInteger
        Dim m As UInteger
        Dim blockIndex As UInteger
        Dim pageIndex As UInteger
        k = 0
        c = 0
        f = 0
        cuklov = 0
        ReDim CleanAdr(-1)
        Dim strArray() As String
        Dim fmwr As String = OpenFileDialog1.FileName
        ' Expected text: segments split by "@", each made of a 4-digit hex address followed by hex
        ' byte pairs; spaces, line breaks and "q" are removed before parsing.
        Firmware = My.Computer.FileSystem.ReadAllText(fmwr) 'Загрузка содержимого файла в строку. 
        Firmware = Firmware.Replace(" ", "")
        strArray = Firmware.Split("@"c) 'Разбивка содержимого файла на строки. Разделитель "@"
        For i As Integer = 0 To strArray.Length - 1 'Удаление символов "q" из конца строк.
            strArray(i) = strArray(i).Replace(vbCrLf, "")
            strArray(i) = strArray(i).Replace("q", "")
        Next
        ' Compacts the kept segments to the front of the array in their original order; m counts
        ' them and sets the new length.
        For n As Integer = 0 To strArray.Length - 1 'Удаление строк, содержащих 5 и меньше символов.
            If strArray(n).Length > 5 Then
                strArray(m) = strArray(n)
                m += 1
            End If
        Next
        ReDim Preserve strArray(m - 1)
        ReDim DataFirmAdr(1, -1) 'Массив с адресами прошивки
        Dim ERR As Boolean
        Try
            ' Two passes over the same segments. Pass 0 adds a column per allowed address
            ' (&H1000..&H10BF or &HE000..&HFBFF) and stores the address in row 0. Pass 1 stores
            ' the byte count (characters after the address divided by 2) in row 1.
            For l As Integer = 0 To 1
                For j As Integer = 0 To strArray.Length - 1
                    If ((&HFFF < Convert.ToUInt16(Strings.Left(strArray(j), 4), 16) And &H10C0 > Convert.ToUInt16(Strings.Left(strArray(j), 4), 16)) Or _
                    (Convert.ToUInt16(Strings.Left(strArray(j), 4), 16) > &HDFFF And Convert.ToUInt16(Strings.Left(strArray(j), 4), 16) < &HFC00)) = True Then
                        If l = 0 Then
                            ReDim Preserve DataFirmAdr(1, (DataFirmAdr.Length / 2))
                            DataFirmAdr(l, adrCount) = Convert.ToUInt16(Strings.Left(strArray(j), 4), 16)
                            adrCount += 1
                        Else
                            ' adrCount is not reset between passes, so subtracting the column
                            ' count gives 0, 1, 2...: with 3 kept segments pass 0 ends at 3 and
                            ' pass 1 writes columns 3-3=0 up to 2.
                            DataFirmAdr(l, CInt((adrCount - (DataFirmAdr.Length / 2)))) = CUShort(((strArray(j).Length - 4) / 2))
                            adrCount += 1
                        End If
                    End If
                Next
            Next
            ' One row of 8192 bytes per kept block; bytes past a block's size stay zero.
            ReDim DataFirmByte((DataFirmAdr.Length / 2) - 1, 8192 - 1)
            ' Segments outside the allowed ranges have no column in DataFirmAdr, so blockIndex
            ' counts only the kept ones.
            For ii = 0 To strArray.Length - 1
                If blockIndex < DataFirmAdr.Length / 2 AndAlso Convert.ToUInt16(Strings.Left(strArray(ii), 4), 16) = DataFirmAdr(0, blockIndex) Then
                    For iii = 0 To CShort(((strArray(ii).Length - 4) / 2)) - 1
                        DataFirmByte(blockIndex, iii) = Convert.ToByte(Mid(strArray(ii), 5 + ((iii) * 2), 2), 16)
                    Next
                    blockIndex += 1
                End If
            Next
            ' CleanAdr lists the start addresses handed on for clearing: 64-byte steps in the low
            ' range and one 512-byte page start from &HE000 in the high range.
            For kk = 0 To (DataFirmAdr.Length / 2) - 1
                If (&H10C0 > DataFirmAdr(0, kk) And DataFirmAdr(0, kk) > &HFFF) Then
                    ' Low range: one entry per 64 bytes of the block, while still below &H10C0; a
                    ' block at &H1000 of 130 bytes gives Ceiling(130/64)=3 entries: &H1000,
                    ' &H1040, &H1080.
                    For iiii As UInteger = 0 To CUInt(Math.Ceiling(DataFirmAdr(1, kk) / 64)) - 1
                        If DataFirmAdr(0, kk) + (iiii * 64) < &H10C0 Then
                            ReDim Preserve CleanAdr(CleanAdr.Length)
                            CleanAdr(CleanAdr.Length - 1) = DataFirmAdr(0, kk) + (iiii * 64)
                        End If
                    Next
                End If
                If (&HFC00 > DataFirmAdr(0, kk) And DataFirmAdr(0, kk) > &HDFFF) = True Then
                    ' A block past the page listed last starts the count again from its own page.
                    If DataFirmAdr(0, kk) >= (pageIndex * &H200) + &HE000 Then
                        pageIndex = ((DataFirmAdr(0, kk)) - &HE000) \ &H200
                    End If
                    ' A page start is listed only when the block starts inside page pageIndex and
                    ' ends inside it too. pageIndex then moves on, so a second block in that page
                    ' adds nothing: &HE010 with 64 bytes lists &HE000, and a later block at &HE100
                    ' neither passes the test above nor this one.
                    If ((((pageIndex * &H200) + &HE000) - 1) < (DataFirmAdr(0, kk)) And (DataFirmAdr(0, kk) < ((pageIndex * &H200) + &HE200))) And _
                    ((CUShort(DataFirmAdr(0, kk) + DataFirmAdr(1, kk)) - 1) < (((pageIndex + 1) * &H200) + &HE000) And DataFirmAdr(0, kk) < &HFC00) = True Then
                        ReDim Preserve CleanAdr(CleanAdr.Length)
                        CleanAdr(CleanAdr.Length - 1) = (pageIndex * &H200) + &HE000
                        pageIndex += 1
                    End If
                End If
            Next
            ' cuklov first sums all block sizes and is then turned into a count of 64-byte
            ' packets; 512 bytes give 8.
            For iiii = 0 To (DataFirmAdr.Length / 2) - 1
                cuklov = cuklov + DataFirmAdr(1, iiii)
            Next
            ReDim Datafirm(-1)
            ' Datafirm joins only the used bytes of each block in DataFirmAdr order, so it drops
            ' both the padding and the addresses.
            For kR = 0 To (DataFirmAdr.Length / 2) - 1
                For ii2 As Integer = 0 To DataFirmAdr(1, kR) - 1
                    ReDim Preserve Datafirm(Datafirm.Length)
                    Datafirm(Datafirm.Length - 1) = DataFirmByte(kR, ii2)
                Next
            Next
            ' CUInt rounds the quotient to the nearest whole number, so a total that is not a
            ' multiple of 64 is rounded, not cut.
            cuklov = CUInt((cuklov / 64))
            tiktakfirm += cuklov * 2
            ReDim DataFirmBlok(cuklov - 1, 64)
            ' When the image starts at &H1000, its first three 64-byte chunks are read as text in
            ' the system code page and split on ";"; the piece after the last ";" in each chunk is
            ' dropped. Fewer than 192 bytes make the index fail and end in the error message.
            If DataFirmAdr(0, 0) = &H1000 Then
                Dim DataBlok(64 - 1) As Byte
                For a As Integer = 0 To 64 - 1
                    DataBlok(a) = Datafirm(a)
                Next
                Dim DataString As String = Encoding.Default.GetString(DataBlok)
                For a As Integer = 0 To 64 - 1
                    DataBlok(a) = Datafirm(a + 64)
                Next
                Dim DataString2 As String = Encoding.Default.GetString(DataBlok)
                For a As Integer = 0 To 64 - 1
                    DataBlok(a) = Datafirm(a + 128)
                Next
                Dim DataString3 As String = Encoding.Default.GetString(DataBlok)
                Dim DataArry() As String = DataString.Split(";"c)
                ReDim Preserve DataArry(DataArry.Length - 2)
                Dim DataArry2() As String = DataString2.Split(";"c)
                ReDim Preserve DataArry2(DataArry2.Length - 2)
                Dim DataArry3() As String = DataString3.Split(";"c)
                ReDim Preserve DataArry3(DataArry3.Length - 2)
                Dim DataArryAll() As String
                DataArryAll = DataArry
                DataArryAll = DataArryAll.Concat(DataArry2).ToArray
                DataArryAll = DataArryAll.Concat(DataArry3).ToArray
            Else

            End If
            tiktakfirm += CleanAdr.Length + 1
        Catch
            MsgBox("Файл Приложения повреждён или не поддерживается!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Ошибка обновления!")
            ERR = True
        End Try
        If CleanAdr.Length = 0 And ERR = False Then
            MsgBox("Данные не входят в диапозон" & vbCrLf & "разрешённых для записи адресов!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Ошибка обновления!")
            Return
        End If
        If ((StatusCod = 1) Or (StatusCod = 129) Or (StatusCod = 137)) And ERR = False Then
        End If
    End Sub
#Region "Код ПРОШИВКА"
    Sub SaveFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFileDialog1.FileOk
        ' Starts a read-back into the chosen file: Data is reset, k and TimeFirm cleared and
        ' Timer4 started; StatusRead 0 tells FirmRead that no answer is pending yet.
        nameFirmSave = SaveFileDialog1.FileName
        StatusRead = 0
        ReDim Data(8448 - 1)
        k = 0
        TimeFirm = 0
        Timer4.Enabled = True
    End Sub
    Private Sub FirmBurn()
        ' Called once per step: each of the first eight calls sends 3 header bytes and the next 64
        ' bytes of Data to adr, then moves adr on by 64. From &HE000 this writes &HE000, &HE040
        ' ... &HE1C0, 512 bytes in all, and the ninth call ends the sequence.
        If f < 8 Then
            ReDim Dataout(67 - 1)
            Dataout(0) = &H1B
            ' The address goes low byte first, then high byte, as in every packet in this file.
            Dataout(1) = adr Mod &H100
            Dataout(2) = adr \ &H100
            For i As Integer = 0 To 63
                Dataout(i + 3) = Data(f * 64 + i)
            Next
            SendByte(Dataout)
            adr += 64
            f += 1
            tiktakfirm += 1
        Else
            adr = &HE000
            f = 0
            StatusFirm = 4
            ReDim Dataout(0)
            Dataout(0) = 7
            SendByte(Dataout)
        End If
    End Sub
    Private Sub MemoryClean()
        ' Two calls: the first sends one address packet for adr, the second sets StatusFirm to 2
        ' and sends the closing byte.
        If c < 1 Then
            ReDim Dataout(3 - 1)
            Dataout(0) = &H1F
            Dataout(1) = adr Mod &H100
            Dataout(2) = adr \ &H100
            SendByte(Dataout)
            c += 1
        Else
            StatusFirm = 2
            c = 0
            ReDim Dataout(0)
            Dataout(0) = 7
            SendByte(Dataout)
        End If
    End Sub
    Private Sub FirmRead()
        Try
            ' With BackUp set, nothing is read and the sequence ends at once.
            If BackUp = True Then
            Else
                ' StatusRead 1 means the previous call sent a request, so Datain holds its 64-byte
                ' answer. Each byte grows Data by one element and is stored at i + k*64, so the
                ' eight answers fill the first 512 positions in order.
                If StatusRead = 1 Then
                    For i As Integer = 0 To 63
                        ReDim Preserve Data(Data.Length)
                        tiktak = (i + (k * 64))
                        Data(tiktak) = Datain(i)
                    Next
                    k += 1
                End If
                ' Fewer than eight chunks read: request the next 64 bytes at adr and return to
                ' wait for the answer.
                If k < 8 Then
                    ReDim Dataout(3 - 1)
                    Dataout(0) = &H1D
                    Dataout(1) = adr Mod &H100
                    Dataout(2) = adr \ &H100
                    adr = adr + 64
                    tiktakfirm += 1
                    StatusRead = 1
                    SendByte(Dataout)
                    Exit Sub
                End If
            End If
            adr = &HE000
            k = 0
            StatusRead = 2
            StatusFirm = 1
            ReDim Dataout(0)
            Dataout(0) = 7
            SendByte(Dataout)
        Catch
            StatusRead = 3
            adr = &HE000
            ReDim Dataout(0)
            Dataout(0) = 7
            SendByte(Dataout)
        End Try

    End Sub
    ''' <summary>
    ''' Same step-by-step read as FirmRead, but into DataWithin; when done it sets StatusRekvizit 5
    ''' instead of StatusFirm and parses the data.
    ''' </summary>
    Private Sub FirmRead2()
        If BackUp = True Then
        Else
            If StatusRead = 1 Then
                For i As Integer = 0 To 63
                    ReDim Preserve DataWithin(DataWithin.Length)
                    tiktak = (i + (k * 64))
                    DataWithin(tiktak) = Datain(i)
                Next
                k += 1
            End If
            If k < 8 Then
                ReDim Dataout(3 - 1)
                Dataout(0) = &H1D
                Dataout(1) = adr Mod &H100
                Dataout(2) = adr \ &H100
                adr = adr + 64
                tiktakfirm += 1
                StatusRead = 1
                SendByte(Dataout)
                Exit Sub
            End If
        End If
        adr = &HE000
        k = 0
        StatusRead = 2
        StatusRekvizit = 5
        ' The 512 bytes read are parsed into each copy, so STRUCwrite starts from the values read
        ' from the device with arrays of its own: a structure copy would share STRUCread's.
        STRUCread = GetStrucByte(DataWithin)
        STRUCwrite = GetStrucByte(DataWithin)
        ReDim Dataout(1 - 1)

        Dataout(0) = 7
        SendByte(Dataout)

    End Sub
    ''' <summary>
    ''' Returns the position of the last element that starts with metka; for elements of equal text
    ''' IndexOf gives the first copy. With no match the result stays 0, the default for an Integer
    ''' function.
    ''' </summary>
    Function FindElement(ByVal RekvizitArry() As String, ByVal metka As String) As Integer
        For Each s As String In RekvizitArry
            If s.StartsWith(metka) Then FindElement = Array.IndexOf(RekvizitArry, s)
        Next

    End Function
    Private Sub CRC16check()
        ' Both buffers lose their last four elements before the compare, so the CRCs cover equal
        ' prefixes only when the two arrays start out the same length.
        ReDim Preserve Data(Data.Length - 5)
        ReDim Preserve Datafirm(Datafirm.Length - 5)
        ' StatusFirm 8 marks matching checksums and 16 a mismatch; both branches send the closing
        ' byte and start Timer3.
        If (CRC16(Data)) = (CRC16(Datafirm)) Then
            StatusFirm = 8
            ReDim Dataout(1 - 1)

            Dataout(0) = 7
            SendByte(Dataout)
            Timer3.Enabled = True
        Else
            StatusFirm = 16
            ReDim Dataout(1 - 1)

            Dataout(0) = 7
            SendByte(Dataout)
            Timer3.Enabled = True
        End If
    End Sub
    Private Sub FirmCorrect()
        ' With ParametrsWrite 2, NormMain(0) is rebuilt from DataGridView1: column 1 and optional
        ' column 2 give the input points, column 4 the output points, all parsed as hex. At least
        ' two rows are needed, as the step arrays index NTochek - 2.
        If ParametrsWrite = 2 Then
            For i As Integer = 0 To NTochek - 1
                ' An empty second column uses the first value alone. Otherwise the two hex
                ' readings are averaged, e.g. "10" and "20" give (16 + 32) / 2 = 24, with halves
                ' rounded to even. The sum is an Integer, as two Shorts add up to a Short and
                ' readings whose sum passes 32767 would overflow it.
                If DataGridView1.Item(2, i).Value = Nothing Then
                    STRUCwrite.NormMain(0).InT(i) = Convert.ToInt16(DataGridView1.Item(1, i).Value, 16)
                Else
                    STRUCwrite.NormMain(0).InT(i) = (CInt(Convert.ToInt16(DataGridView1.Item(1, i).Value, 16)) + Convert.ToInt16(DataGridView1.Item(2, i).Value, 16)) / 2
                End If
            Next
            ' Din(i) is the step from point i to point i + 1, each point taken as the value or the
            ' average used above.
            For i As Integer = 0 To NTochek - 2
                If DataGridView1.Item(2, i).Value = Nothing Then
                    If DataGridView1.Item(2, i + 1).Value = Nothing Then
                        STRUCwrite.NormMain(0).Din(i) = Convert.ToInt16(DataGridView1.Item(1, i + 1).Value, 16) - Convert.ToInt16(DataGridView1.Item(1, i).Value, 16)
                    Else
                        STRUCwrite.NormMain(0).Din(i) = CShort((CInt(Convert.ToInt16(DataGridView1.Item(1, i + 1).Value, 16)) + Convert.ToInt16(DataGridView1.Item(2, i + 1).Value, 16)) / 2) - Convert.ToInt16(DataGridView1.Item(1, i).Value, 16)
                    End If
                Else
                    If DataGridView1.Item(2, i + 1).Value = Nothing Then
                        STRUCwrite.NormMain(0).Din(i) = Convert.ToInt16(DataGridView1.Item(1, i + 1).Value, 16) - CShort((CInt(Convert.ToInt16(DataGridView1.Item(1, i).Value, 16)) + Convert.ToInt16(DataGridView1.Item(2, i).Value, 16)) / 2)
                    Else
                        STRUCwrite.NormMain(0).Din(i) = CShort((CInt(Convert.ToInt16(DataGridView1.Item(1, i + 1).Value, 16)) + Convert.ToInt16(DataGridView1.Item(2, i + 1).Value, 16)) / 2) - CShort((CInt(Convert.ToInt16(DataGridView1.Item(1, i).Value, 16)) + Convert.ToInt16(DataGridView1.Item(2, i).Value, 16)) / 2)
                    End If
                End If
            Next
            ' The last step has no following point, so it repeats the step before it; Pnt keeps
            ' the last point's index.
            STRUCwrite.NormMain(0).Din(NTochek - 1) = STRUCwrite.NormMain(0).Din(NTochek - 2)
            STRUCwrite.NormMain(0).Pnt = NTochek - 1
            For i As Integer = 0 To NTochek - 1
                STRUCwrite.NormMain(0).Out(i) = Convert.ToInt16(DataGridView1.Item(4, i).Value, 16)
            Next
            ' Output steps the same way: hex outputs 10, 20, 40 are 16, 32, 64, so Dout is 16, 32,
            ' and then 32 again for the last point.
            For i As Integer = 0 To NTochek - 2
                STRUCwrite.NormMain(0).Dout(i) = Convert.ToInt16(DataGridView1.Item(4, i + 1).Value, 16) - Convert.ToInt16(DataGridView1.Item(4, i).Value, 16)
            Next
            STRUCwrite.NormMain(0).Dout(NTochek - 1) = STRUCwrite.NormMain(0).Dout(NTochek - 2)
        End If
        Data = GetByteStruc(STRUCwrite)
        ' The CRC covers the first 510 bytes and is stored low byte first in bytes 510 and 511, so
        ' Data must hold at least 512 bytes.
        Dim tempData(510 - 1) As Byte
        For a As Integer = 0 To 510 - 1
            tempData(a) = Data(a)
        Next
        Dim CRC As UInt16 = CRC16(tempData)
        Data(510) = CRC Mod 256
        Data(511) = CRC \ 256
        StatusFirm = 3
        ReDim Dataout(1 - 1)
        Dataout(0) = 7
        SendByte(Dataout)
    End Sub
#End Region
#Region "Коррекция серийного номера"
    Sub SNCorrect()
        ' Three calls: request the 64 bytes at address &H1040, then store the answer and send an
        ' address-only packet for the same address, then patch the serial number and index and
        ' write the block back.
        If SNCorr = 0 Then
            ReDim Dataout(3 - 1)
            Dataout(0) = &H1D
            Dataout(1) = &H40
            Dataout(2) = &H10
            SNCorr = 1
            SendByte(Dataout)
        ElseIf SNCorr = 1 Then
            For a As Integer = 0 To 64 - 1
                DataRekviz2(a) = Datain(a)
            Next
            ReDim Dataout(3 - 1)
            Dataout(0) = &H1F
            Dataout(1) = &H40
            Dataout(2) = &H10
            SNCorr = 2
            SendByte(Dataout)
        ElseIf SNCorr = 2 Then
            Dim DataString As String = Encoding.Default.GetString(DataRekviz2)
            ' IndexOf returns -1 when the marker is missing, which gives 2 here; the checks below
            ' catch that and write a marker at a fixed place.
            Dim bufLN As Integer = DataString.IndexOf("hn=") + 3
            Dim bufIN As Integer = DataString.IndexOf("hi=") + 3
            ' Out-of-range or empty grid values become 1: the number must be 1..999999 and the
            ' index 1..99.
            If (DataGridView2.Item(0, 3).Value > 999999 Or DataGridView2.Item(0, 3).Value < 1) Or DataGridView2.Item(0, 3).Value = Nothing Then DataGridView2.Item(0, 3).Value = 1
            If (DataGridView2.Item(0, 2).Value > 99 Or DataGridView2.Item(0, 2).Value < 1) Or DataGridView2.Item(0, 2).Value = Nothing Then DataGridView2.Item(0, 2).Value = 1
            ' Zero-padded to a fixed width, e.g. 42 becomes "000042" and 7 becomes "07", so
            ' exactly six and two bytes are written.
            Dim bufNUM() As Byte = Encoding.Default.GetBytes(Format(CDec(DataGridView2.Item(0, 3).Value), "000000"))
            Dim bufIND() As Byte = Encoding.Default.GetBytes(Format(CDec(DataGridView2.Item(0, 2).Value), "00"))
            ' With no number marker, three marker bytes go at positions 6..8 and the number starts
            ' at 9, after the six bytes of the index field at 0..5.
            If bufLN < 3 Then
                DataRekviz2(6) = &H68
                DataRekviz2(7) = &H6E
                DataRekviz2(8) = &H3D
                bufLN = 9
            End If
            If bufIN < 3 Then
                DataRekviz2(0) = &H68
                DataRekviz2(1) = &H69
                DataRekviz2(2) = &H3D
                bufIN = 3
            End If
            For a As Integer = 0 To 6 - 1
                DataRekviz2(a + bufLN) = bufNUM(a)
            Next
            For a As Integer = 0 To 2 - 1
                DataRekviz2(a + bufIN) = bufIND(a)
            Next
            StatusFirm = 8
            SNCorr = 0
            ' The CRC covers the first 62 bytes and is stored low byte first in 62 and 63, the
            ' same layout as the 512-byte block.
            Dim Data(62 - 1) As Byte
            For a As Integer = 0 To 62 - 1
                Data(a) = DataRekviz2(a)
            Next
            Dim CRC As UInt16 = CRC16(Data)
            DataRekviz2(62) = CRC Mod 256
            DataRekviz2(63) = CRC \ 256
            ' The full 64-byte block goes back to the address it was read from, in the same packet
            ' form FirmBurn uses.
            ReDim Dataout(67 - 1)
            Dataout(0) = &H1B
            Dataout(1) = &H40
            Dataout(2) = &H10
            For a As Integer = 0 To 64 - 1
                Dataout(a + 3) = DataRekviz2(a)
            Next
            SendByte(Dataout)
        Else
        End If

    End Sub
#End Region
End Class
