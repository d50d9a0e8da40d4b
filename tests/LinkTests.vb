' The link to the sensor: the port list, connecting and disconnecting (jobs J2, J3, J4), and the
' framing and checksum rules that every exchange rests on.
Public Class LinkTests
    <Fact>
    Public Sub ConnectShowsTheDetailsAndLiveReadingsAndDisconnectClearsThem()
        Using line As New Line(), form As Form1 = Start()
            Connect(form)
            Assert.Equal("Подключено.", Find(Of Label)(form, "Status").Text)
            Assert.Equal(Color.Green, Find(Of PictureBox)(form, "statusColor").BackColor)
            Assert.Equal({"1.05", "2.01", "01", "000123", "15.03.24", "20.03.24", "20.03.24", "13000"},
                         Enumerable.Range(0, 8).Select(Function(row) Cell(form, "DataGridView2", 0, row)))
            WaitFor(Function() Cell(form, "DataGridView2", 0, 8).StartsWith("23,"))
            ' A new raw reading moves the ADC row and the bar: 20000 is 67 of the 111 pixels above
            ' the middle line.
            line.Sensor.Adc = 20000
            WaitFor(Function() Cell(form, "DataGridView2", 0, 7) = "20000")
            Dim bar As Bitmap = DirectCast(Find(Of PictureBox)(form, "Grafik1").Image, Bitmap)
            WaitFor(Function() bar.GetPixel(15, 111 - 60).ToArgb() = Color.Green.ToArgb())
            Assert.Equal(Color.FromKnownColor(KnownColor.ButtonHighlight).ToArgb(), bar.GetPixel(15, 111 - 80).ToArgb())

            Click(form, "btnConnect")
            Assert.Equal("Отключено", Find(Of Label)(form, "Status").Text)
            Assert.Equal(Color.Red, Find(Of PictureBox)(form, "statusColor").BackColor)
            Assert.Equal("Связь", Find(Of Button)(form, "btnConnect").Text)
            Assert.True(Find(Of ComboBox)(form, "cmbPort").Enabled)
            Assert.All(Enumerable.Range(0, 9), Sub(row) Assert.Null(Cell(form, "DataGridView2", 0, row)))

            ' Details of another kind (tr other than 2) show as dashes; the point numbers stay.
            Text.Encoding.ASCII.GetBytes("#tr=1;").CopyTo(line.Sensor.Memory, &HFFC0)
            Click(form, "btnConnect")
            WaitFor(Function() Cell(form, "DataGridView2", 0, 8) = "----")
            Assert.All(Enumerable.Range(0, 9), Sub(row) Assert.Equal("----", Cell(form, "DataGridView2", 0, row)))
            Assert.Equal("9", Cell(form, "DataGridView1", 0, 8))
        End Using
    End Sub

    <Fact>
    Public Sub ThePortBoxListsThePortsAndAPortThatWillNotOpenIsRefused()
        Using line As New Line(), boxes As New Boxes(), form As Form1 = Start()
            Dim ports As ComboBox = Find(Of ComboBox)(form, "cmbPort")
            ports.Items.Clear()
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ports, {EventArgs.Empty})
            Assert.Contains(Line.Port, ports.Items.Cast(Of String)())

            ports.Text = "/dev/ttyUSB8"
            Click(form, "btnConnect")
            WaitFor(Function() boxes.Texts.Contains("Ошибка открытия порта"))
            Assert.Equal("Связь", Find(Of Button)(form, "btnConnect").Text)
        End Using
    End Sub

    <Fact>
    Public Sub RepliesAreUnescapedAndChecked()
        Using line As New Line(), boxes As New Boxes(), form As Form1 = Start()
            ' The checksum makes the sum of the bytes a multiple of 0x100.
            Assert.Equal(&HF9, form.CRC({&H7}))
            Assert.Equal(&H24, form.CRC({&H1D, &HC0, &HFF}))
            Assert.Equal(0, form.CRC({&H80, &H80}))
            ' Connecting reads 0xFFC0, whose C0 the program escapes as DB DC.
            Connect(form)
            ' The tail of a partial frame, C1 included, before a reply (a reading of 13000) is dropped.
            line.Replies.Enqueue({&H12, &H34, &HC1, &HC0, &H0, &HC8, &H32, &H6, &HC1})
            ' Readings whose reply holds C0 and C1, or DB and C1, in the data, or whose checksum
            ' is C0, DB or C1, arrive escaped and are read back whole.
            For Each reading As Short In {&H65C0S, &HC1DBS, &HC1C0S, 64S, 63S}
                line.Sensor.Adc = reading
                WaitFor(Function() Cell(form, "DataGridView2", 0, 7) = CStr(reading))
            Next
            Assert.Empty(boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub AReplyWithAWrongChecksumIsAskedForAgainAndTheThirdInARowEndsTheLink()
        Dim wrong As Byte() = {&HC0, &H0, &H0, &H0, &H1, &HC1}
        Using line As New Line(), boxes As New Boxes(), form As Form1 = Start()
            line.Replies.Enqueue(wrong)
            Connect(form)
            Assert.Empty(boxes.Texts)

            ' A resend that gets no answer counts as one more bad reply, and the next resend goes on.
            line.Replies.Enqueue(wrong) : line.Replies.Enqueue({})
            line.Sensor.Adc = 777
            WaitFor(Function() Cell(form, "DataGridView2", 0, 7) = "777")
            Assert.Empty(boxes.Texts)

            line.Replies.Enqueue(wrong) : line.Replies.Enqueue(wrong) : line.Replies.Enqueue(wrong)
            WaitFor(Function() boxes.Texts.Contains("Ошибка пакета"))
            Assert.Equal("Отключено", Find(Of Label)(form, "Status").Text)
        End Using
    End Sub
End Class
