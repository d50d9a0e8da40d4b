' Control mode, the sensor's faults and the legacy sensor (jobs J8, J9 and J10).
Public Class ControlTests
    <Fact>
    Public Sub ControlModeShowsTheNormalizedOutputAndTheDeviationOfEachPoint()
        Using line As New Line(), form As Form1 = Start()
            Connect(form)
            ' The switch comes while the temperature, the third reading of a round, is asked for.
            Dim reading As Reflection.FieldInfo = GetType(Form1).GetField("ReadParametrs", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            WaitFor(Function() CByte(reading.GetValue(form)) = 2)
            Find(Of CheckBox)(form, "CheckBox1").Checked = True
            ' The stored table maps 100..26100 onto 0..26010: 13000 gives 12905.
            WaitFor(Function() Find(Of Label)(form, "LabelADCNORM").Text = "12905" AndAlso Find(Of Label)(form, "LabelTEMP").Text <> "")
            Assert.Equal(1, line.Sensor.Mode)
            Assert.Same(Find(Of TabPage)(form, "TabPage4"), Find(Of TabControl)(form, "TabControl1").SelectedTab)
            Assert.Equal({"1.05", "000123", "20.03.24"}, {Cell(form, "DataGridView2", 0, 0), Cell(form, "DataGridView2", 0, 3), Cell(form, "DataGridView2", 0, 6)})

            ' Row 2 expects 6 mA, 3251.2; a reading of 3260 is 8.8 / 26010 = 0.03 % over.
            line.Sensor.Adc = 3359
            WaitFor(Function() Find(Of Label)(form, "LabelADCNORM").Text = "3260")
            Click(form, "TochkaK1")
            line.Sensor.Adc = 100
            WaitFor(Function() Find(Of Label)(form, "LabelADCNORM").Text = "0")
            Click(form, "TochkaK28")
            Assert.Equal({"0CBC", "0,03"}, {Cell(form, "DataGridView4", 1, 1), Cell(form, "DataGridView4", 5, 1)})
            Assert.Equal({"0000", "0,00"}, {Cell(form, "DataGridView4", 2, 0), Cell(form, "DataGridView4", 6, 0)})
        End Using
    End Sub

    <Fact>
    Public Sub SensorFaultsAreShownAndAHardwareFaultEndsTheLink()
        Using line As New Line(), boxes As New Boxes(), form As Form1 = Start()
            line.Sensor.Fault = 6
            Find(Of ComboBox)(form, "cmbPort").Text = Line.Port
            Click(form, "btnConnect")
            WaitFor(Function() boxes.Texts.Contains("Аппаратная ошибка: Обрыв моста"))
            WaitFor(Function() Find(Of Label)(form, "Status").Text = "Отключено")

            ' An error code in place of the reply to the first mode switch (the second reply).
            line.Sensor.Fault = 0
            line.Replies.Enqueue(Nothing) : line.Replies.Enqueue({&HC0, &H11, &HEF, &HC1})
            Click(form, "btnConnect")
            WaitFor(Function() boxes.Texts.Contains("ЦУ: Некорректный адрес"))
        End Using
    End Sub

    <Fact>
    Public Sub ALegacySensorStartsTheOlderProgramBesideThePointFileAndEnds()
        Dim unpacked As String = Path.Combine(Path.GetTempPath(), "Tarirovka")
        If Directory.Exists(unpacked) Then Directory.Delete(unpacked, True)
        Using line As New Line(), program As Process = Run(NewFolder(withPointFile:=True))
            line.Sensor.Legacy = True
            OnWindow("mousemove --window %1 70 60 click 1 key ctrl+a type " & Line.Port)
            OnWindow("mousemove --window %1 191 60 click 1")
            Assert.True(program.WaitForExit(30000))
            ' The older program's stand-in writes to the same output before it shows its message.
            Dim said As Task(Of String) = program.StandardOutput.ReadToEndAsync()
            PressOK()
            Assert.True(said.Wait(20000))
            Assert.Contains("запущена из " & unpacked & vbNewLine & "Tarirovka.pts найден", said.Result)
            Assert.Equal(File.ReadAllText("Tarirovka.pts"), File.ReadAllText(Path.Combine(unpacked, "Tarirovka.pts")))
        End Using
    End Sub
End Class
