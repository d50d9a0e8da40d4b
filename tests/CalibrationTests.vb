' Calibration: taking the points, writing the table, showing the stored table and restoring a
' destroyed one (jobs J5, J6, J7 and the destroyed-table part of J9).
Public Class CalibrationTests
    Private Shared Function Table(sensor As Sensor, offset As Integer, count As Integer) As Short()
        Return Enumerable.Range(0, count).Select(Function(i) BitConverter.ToInt16(sensor.Memory, Sensor.Table + offset + 2 * i)).ToArray()
    End Function

    Private Shared Sub Take(form As Form, line As Line, point As String, reading As Short)
        line.Sensor.Adc = reading
        ' The compensated reading is asked for before the raw one shown in the ADC row.
        WaitFor(Function() Cell(form, "DataGridView2", 0, 7) = CStr(reading))
        Pause(300)
        Click(form, point)
    End Sub

    <Fact>
    Public Sub TakenPointsAreWrittenToTheSensorWithTodaysDate()
        ' Four points: 0, 8, 12 and 16 mA above 4 mA, codes 0000, 32CD, 4C33 and 659A.
        Dim folder As String = NewFolder()
        File.WriteAllText(Path.Combine(folder, "Tarirovka.pts"), "; четыре точки" & vbLf & "n = 16" & vbLf & "p = 0.0, 8.0, 12.0, 16.0")
        Using line As New Line(), form As Form1 = Start(folder)
            Connect(form)
            Take(form, line, "Tochka0", &HC0)
            Take(form, line, "Tochka1", 5)
            Click(form, "Tochka1")
            Assert.Equal("", Find(Of Button)(form, "Tochka1").Text)
            Take(form, line, "Tochka1", 13000)
            Take(form, line, "Tochka2", &H4C30)
            Take(form, line, "Tochka3", &H65C1)
            ' The top point of the reverse pass: its two readings add up past 32767.
            Take(form, line, "Tochka26", &H4C3A)
            Take(form, line, "Tochka27", 13011)
            Take(form, line, "Tochka28", &HDB)
            Assert.Equal({"00C0", "32C8", "4C30", "65C1"}, Enumerable.Range(0, 4).Select(Function(row) Cell(form, "DataGridView1", 1, row)))
            Assert.Equal({"00DB", "32D3", "4C3A", Nothing}, Enumerable.Range(0, 4).Select(Function(row) Cell(form, "DataGridView1", 2, row)))
            Assert.Equal("✔", Find(Of Button)(form, "Tochka28").Text)

            Click(form, "Button17")
            Dim today As String = Format(Date.Now, "dd.MM.yy")
            WaitFor(Function() Cell(form, "DataGridView2", 0, 6) = today AndAlso Find(Of Label)(form, "Label1").Text = "Статус: 0.0", 60)
            ' Both passes averaged, halves to even; the steps to the next point, the last repeated.
            Assert.Equal(New Short() {206, 13006, 19509, &H65C1}, Table(line.Sensor, 0, 4))
            Assert.Equal(3S, Table(line.Sensor, 30, 1)(0))
            Assert.Equal(New Short() {12800, 6503, 6540, 6540}, Table(line.Sensor, 32, 4))
            Assert.Equal(New Short() {0, &H32CD, &H4C33, &H659A}, Table(line.Sensor, 64, 4))
            Assert.Equal(New Short() {&H32CD, 6502, 6503, 6503}, Table(line.Sensor, 96, 4))
            Assert.True(line.Sensor.TableIsRight())
            Assert.Contains("dt=" & today & ";", Text.Encoding.ASCII.GetString(line.Sensor.Memory, &H1080, 62))
            Assert.Equal(&H89, line.Sensor.Mode)

            ' A details block without "dt=" gets the key back at its fixed place, the date after it.
            Text.Encoding.ASCII.GetBytes("xx").CopyTo(line.Sensor.Memory, &H1080 + 12)
            line.Sensor.Adc = 4321
            WaitFor(Function() Cell(form, "DataGridView2", 0, 7) = "4321", 60)
            Click(form, "Button17")
            WaitFor(Function() Text.Encoding.ASCII.GetString(line.Sensor.Memory, &H1080, 20) = "dc=20.03.dt=" & today, 60)
        End Using
    End Sub

    <Fact>
    Public Sub AnUnfilledTableIsNotWritten()
        Using line As New Line(), boxes As New Boxes(), form As Form1 = Start()
            Connect(form)
            Take(form, line, "Tochka0", 100)
            Dim before As Byte() = line.Sensor.Memory.Skip(Sensor.Table).Take(512).ToArray()
            Click(form, "Button17")
            WaitFor(Function() boxes.Texts.Contains("Не заполнена таблица!"))
            Pause(1000)
            Assert.Equal(before, line.Sensor.Memory.Skip(Sensor.Table).Take(512))
            Assert.Equal(&H89, line.Sensor.Mode)
        End Using
    End Sub

    <Fact>
    Public Sub TheStoredTableIsShownAndTheFileTableComesBack()
        Using line As New Line(), form As Form1 = Start()
            ' A first reading below zero, -3000, with the table's CRC16 made anew.
            BitConverter.GetBytes(-3000S).CopyTo(line.Sensor.Memory, Sensor.Table)
            BitConverter.GetBytes(form.CRC16(line.Sensor.Memory.Skip(Sensor.Table).Take(510).ToArray())).CopyTo(line.Sensor.Memory, Sensor.Table + 510)
            Connect(form)
            Find(Of RadioButton)(form, "RadioButton2").Checked = True
            Assert.Equal(2, Find(Of DataGridView)(form, "DataGridView1").RowCount)
            Assert.Equal({"F448", "0000", "4,000"}, {Cell(form, "DataGridView1", 1, 0), Cell(form, "DataGridView1", 4, 0), Cell(form, "DataGridView1", 5, 0)})
            Assert.Equal({"65F4", "659A", "20,000"}, {Cell(form, "DataGridView1", 1, 1), Cell(form, "DataGridView1", 4, 1), Cell(form, "DataGridView1", 5, 1)})

            Find(Of RadioButton)(form, "RadioButton1").Checked = True
            Assert.Equal(9, Find(Of DataGridView)(form, "DataGridView1").RowCount)
            Assert.Equal({"16,0", "659A"}, {Cell(form, "DataGridView1", 3, 8), Cell(form, "DataGridView1", 4, 8)})
        End Using
    End Sub

    <Fact>
    Public Sub ADestroyedTableIsRestoredFromTheFactoryTable()
        Using line As New Line(), boxes As New Boxes(), form As Form1 = Start()
            ' The factory table is the image of the defaults set at the start, with its CRC16.
            Dim factory As Byte() = form.GetByteStruc(GetType(Form1).GetField("STRUC", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form))
            Dim crc As UShort = form.CRC16(factory.Take(510).ToArray())
            factory(510) = CByte(crc And &HFF) : factory(511) = CByte(crc >> 8)
            line.Sensor.DestroyTable()
            Connect(form)
            Assert.Contains("Разрушена тарировочная таблица. Восстановить?", boxes.Texts)
            Assert.Equal(factory, line.Sensor.Memory.Skip(Sensor.Table).Take(512))
            Assert.True(line.Sensor.TableIsRight())
        End Using
    End Sub
End Class
