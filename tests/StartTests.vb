' The start and the end of the program (jobs J1 and J11).
Public Class StartTests
    <Fact>
    Public Sub StartFillsBothPointTablesFromTheFile()
        ' Tarirovka.pts: n = 16, points 0.0 to 16.0 by 2; code = point / dT, mA = point + 4.
        Using line As New Line(), form As Form1 = Start()
            Assert.Equal("Отключено", Find(Of Label)(form, "Status").Text)
            ' Sixteen by two from 0.0 to 16.0 gives the nine points 0, 2, … 16, so each table has
            ' nine rows.
            Assert.Equal(9, Find(Of DataGridView)(form, "DataGridView1").RowCount)
            Assert.Equal(9, Find(Of DataGridView)(form, "DataGridView4").RowCount)
            ' Row 1 holds point 2.0: column 0 shows "2", one more than the row index, and the mA
            ' column shows 2 + 4 = 6,000.
            Assert.Equal({"2", "2,0", "0CB3", "6,000"}, {Cell(form, "DataGridView1", 0, 1), Cell(form, "DataGridView1", 3, 1), Cell(form, "DataGridView1", 4, 1), Cell(form, "DataGridView1", 5, 1)})
            ' The last row, index 8, holds point 16.0, which gives 16 + 4 = 20,000 mA.
            Assert.Equal({"16,0", "659A", "20,000"}, {Cell(form, "DataGridView1", 3, 8), Cell(form, "DataGridView1", 4, 8), Cell(form, "DataGridView1", 5, 8)})
            ' The second table ends on the same point and mA value, and its row 8 is numbered "9".
            Assert.Equal({"9", "16,0", "20,000"}, {Cell(form, "DataGridView4", 0, 8), Cell(form, "DataGridView4", 3, 8), Cell(form, "DataGridView4", 4, 8)})
            Assert.Equal("Темпер.", CStr(Find(Of DataGridView)(form, "DataGridView2").Rows(8).HeaderCell.Value))
        End Using

        ' The same file ending with a newline, read where the decimal separator is a point.
        Dim folder As String = NewFolder()
        ' Appending a line feed gives a file that ends with a newline.
        File.WriteAllText(Path.Combine(folder, "Tarirovka.pts"), File.ReadAllText("Tarirovka.pts") & vbLf)
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Under the invariant culture, numbers format and parse with a point, so the same cells
        ' must now read "2.0" and "6.000".
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Try
            ' A file read as damaged shows its message and ends the test run.
            Using line As New Line(), boxes As New Boxes(), form As Form1 = Start(folder)
                ' The trailing newline must not add a tenth row.
                Assert.Equal(9, Find(Of DataGridView)(form, "DataGridView1").RowCount)
                Assert.Equal({"2.0", "0CB3", "6.000"}, {Cell(form, "DataGridView1", 3, 1), Cell(form, "DataGridView1", 4, 1), Cell(form, "DataGridView1", 5, 1)})
            End Using
        Finally
            ' The saved culture is restored even when an assertion fails, so later tests keep
            ' their separator.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub WithoutThePointFileTheProgramSaysSoAndEnds()
        Using line As New Line(), program As Process = Run(NewFolder())
            PressOK()
            ' WaitForExit returns False if the process is still running after 20 seconds, which
            ' fails the test.
            Assert.True(program.WaitForExit(20000))
        End Using
    End Sub

    <Fact>
    Public Sub ExitFromTheMenuEndsTheProgram()
        Using line As New Line(), program As Process = Run(NewFolder(withPointFile:=True))
            ' Two clicks at window-relative points, one second apart.
            OnWindow("mousemove --window %1 38 12 click 1 sleep 1 mousemove --window %1 58 36 click 1")
            Assert.True(program.WaitForExit(20000))
            ' An exit code of 0 shows that the program closed normally from the menu.
            Assert.Equal(0, program.ExitCode)
        End Using
    End Sub
End Class
