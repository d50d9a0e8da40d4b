' Captures the current DATA_ADC_NORM reading into DataGridView4 when a TochkaK button is clicked,
' refills the grids when RadioButton1 or RadioButton2 is checked, and declares byte-packed
' structures whose layout matches a fixed binary block. Each TochkaK handler writes the reading as
' hex into one cell. In a second cell it writes a percentage that subtracts the value already in
' column 4 of the same row, so column 4 must be filled before the button is used. The handlers
' share NTochek, which limits which rows may be written, and they keep their on/off state only in
' the button's own Text. RadioButton2 reads the first NormMain table of STRUCread into
' DataGridView1, using the same scale factor that the click handlers divide by. The structures use
' sequential layout with no padding, so field order and array sizes fix every byte offset.
Imports System.Runtime.InteropServices
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' TochkaK6 to TochkaK14 share one shape: TochkaKN writes row N of DataGridView4, columns 1 and
    ''' 5, and needs NTochek of at least N+1. A first click captures the reading and sets the check
    ''' mark; a second click only clears the mark and leaves both cells as they are.
    ''' </summary>
    Private Sub TochkaK6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK6.Click
        If NTochek < 7 Then Exit Sub
        ' Nothing compares equal to an empty string in VB string comparison, so a button whose
        ' Text is "" also counts as unmarked.
        If TochkaK6.Text = Nothing Then
            With DataGridView4
                ' X4 pads to at least four hex digits. A value needing more than 16 bits gives
                ' more digits, and Convert.ToInt16 on the next line then throws OverflowException.
                ' Hex 8000 to FFFF parse back as negative Shorts.
                .Item(1, 6).Value = DATA_ADC_NORM.ToString("X4")
                ' Column 4 is turned back into a code by subtracting 4 and dividing by
                ' 0.00061515748, which is the same as multiplying by 1625.6. The reading's
                ' difference from that code is then given as a percentage of 26010. Example:
                ' reading 03E8 (1000) with column 4 at 4 gives 1000/26010*100 = "3.84"; with
                ' column 4 at 12 the code is 13004.8, so reading 13265 gives "1.00". Column 4 is
                ' read late-bound and must hold something convertible to a number.
                .Item(5, 6).Value = Format((Convert.ToInt16(.Item(1, 6).Value, 16) - (.Item(4, 6).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK6.Text = "✔"
        Else : TochkaK6.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK7.Click
        If NTochek < 8 Then Exit Sub
        If TochkaK7.Text = Nothing Then
            With DataGridView4
                .Item(1, 7).Value = DATA_ADC_NORM.ToString("X4")
                .Item(5, 7).Value = Format((Convert.ToInt16(.Item(1, 7).Value, 16) - (.Item(4, 7).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK7.Text = "✔"
        Else : TochkaK7.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK8.Click
        If NTochek < 9 Then Exit Sub
        If TochkaK8.Text = Nothing Then
            With DataGridView4
                .Item(1, 8).Value = DATA_ADC_NORM.ToString("X4")
                .Item(5, 8).Value = Format((Convert.ToInt16(.Item(1, 8).Value, 16) - (.Item(4, 8).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK8.Text = "✔"
        Else : TochkaK8.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK9.Click
        If NTochek < 10 Then Exit Sub
        If TochkaK9.Text = Nothing Then
            With DataGridView4
                .Item(1, 9).Value = DATA_ADC_NORM.ToString("X4")
                .Item(5, 9).Value = Format((Convert.ToInt16(.Item(1, 9).Value, 16) - (.Item(4, 9).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK9.Text = "✔"
        Else : TochkaK9.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK10.Click
        If NTochek < 11 Then Exit Sub
        If TochkaK10.Text = Nothing Then
            With DataGridView4
                .Item(1, 10).Value = DATA_ADC_NORM.ToString("X4")
                .Item(5, 10).Value = Format((Convert.ToInt16(.Item(1, 10).Value, 16) - (.Item(4, 10).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK10.Text = "✔"
        Else : TochkaK10.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK11.Click
        If NTochek < 12 Then Exit Sub
        If TochkaK11.Text = Nothing Then
            With DataGridView4
                .Item(1, 11).Value = DATA_ADC_NORM.ToString("X4")
                .Item(5, 11).Value = Format((Convert.ToInt16(.Item(1, 11).Value, 16) - (.Item(4, 11).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK11.Text = "✔"
        Else : TochkaK11.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK12.Click
        If NTochek < 13 Then Exit Sub
        If TochkaK12.Text = Nothing Then
            With DataGridView4
                .Item(1, 12).Value = DATA_ADC_NORM.ToString("X4")
                .Item(5, 12).Value = Format((Convert.ToInt16(.Item(1, 12).Value, 16) - (.Item(4, 12).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK12.Text = "✔"
        Else : TochkaK12.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK13.Click
        If NTochek < 14 Then Exit Sub
        If TochkaK13.Text = Nothing Then
            With DataGridView4
                .Item(1, 13).Value = DATA_ADC_NORM.ToString("X4")
                .Item(5, 13).Value = Format((Convert.ToInt16(.Item(1, 13).Value, 16) - (.Item(4, 13).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK13.Text = "✔"
        Else : TochkaK13.Text = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Row 14 is the last row written in column 1, and its guard of 15 is the largest among these
    ''' handlers.
    ''' </summary>
    Private Sub TochkaK14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK14.Click
        If NTochek < 15 Then Exit Sub
        If TochkaK14.Text = Nothing Then
            With DataGridView4
                .Item(1, 14).Value = DATA_ADC_NORM.ToString("X4")
                .Item(5, 14).Value = Format((Convert.ToInt16(.Item(1, 14).Value, 16) - (.Item(4, 14).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK14.Text = "✔"
        Else : TochkaK14.Text = Nothing
        End If
    End Sub
    ''' <summary>
    ''' TochkaK15 to TochkaK28 fill columns 2 and 6 going back up the grid: button N writes row
    ''' 28-N, so K15 writes row 13 and K28 writes row 0. The guard for row r is NTochek of at least
    ''' r+2 (15 for K15, 2 for K28), one more than for the column-1 button on the same row.
    ''' </summary>
    Private Sub TochkaK15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK15.Click
        If NTochek < 15 Then Exit Sub
        If TochkaK15.Text = Nothing Then
            With DataGridView4
                ' Row 13 can now hold two readings: K13 puts one in column 1 and K15 puts this one
                ' in column 2. Both percentages subtract the same column-4 value.
                .Item(2, 13).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 13).Value = Format((Convert.ToInt16(.Item(2, 13).Value, 16) - (.Item(4, 13).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK15.Text = "✔"
        Else : TochkaK15.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK16.Click
        If NTochek < 14 Then Exit Sub
        If TochkaK16.Text = Nothing Then
            With DataGridView4
                .Item(2, 12).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 12).Value = Format((Convert.ToInt16(.Item(2, 12).Value, 16) - (.Item(4, 12).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK16.Text = "✔"
        Else : TochkaK16.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK17.Click
        If NTochek < 13 Then Exit Sub
        If TochkaK17.Text = Nothing Then
            With DataGridView4
                .Item(2, 11).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 11).Value = Format((Convert.ToInt16(.Item(2, 11).Value, 16) - (.Item(4, 11).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK17.Text = "✔"
        Else : TochkaK17.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK18.Click
        If NTochek < 12 Then Exit Sub
        If TochkaK18.Text = Nothing Then
            With DataGridView4
                .Item(2, 10).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 10).Value = Format((Convert.ToInt16(.Item(2, 10).Value, 16) - (.Item(4, 10).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK18.Text = "✔"
        Else : TochkaK18.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK19.Click
        If NTochek < 11 Then Exit Sub
        If TochkaK19.Text = Nothing Then
            With DataGridView4
                .Item(2, 9).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 9).Value = Format((Convert.ToInt16(.Item(2, 9).Value, 16) - (.Item(4, 9).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK19.Text = "✔"
        Else : TochkaK19.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK20.Click
        If NTochek < 10 Then Exit Sub
        If TochkaK20.Text = Nothing Then
            With DataGridView4
                .Item(2, 8).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 8).Value = Format((Convert.ToInt16(.Item(2, 8).Value, 16) - (.Item(4, 8).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK20.Text = "✔"
        Else : TochkaK20.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK21.Click
        If NTochek < 9 Then Exit Sub
        If TochkaK21.Text = Nothing Then
            With DataGridView4
                .Item(2, 7).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 7).Value = Format((Convert.ToInt16(.Item(2, 7).Value, 16) - (.Item(4, 7).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK21.Text = "✔"
        Else : TochkaK21.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK22.Click
        If NTochek < 8 Then Exit Sub
        If TochkaK22.Text = Nothing Then
            With DataGridView4
                .Item(2, 6).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 6).Value = Format((Convert.ToInt16(.Item(2, 6).Value, 16) - (.Item(4, 6).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK22.Text = "✔"
        Else : TochkaK22.Text = Nothing
        End If
    End Sub
    ''' <summary>
    ''' No TochkaK handler here writes column 1 of rows 0 to 5, so from TochkaK23 on, only columns 2
    ''' and 6 are set on those rows.
    ''' </summary>
    Private Sub TochkaK23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK23.Click
        If NTochek < 7 Then Exit Sub
        If TochkaK23.Text = Nothing Then
            With DataGridView4
                .Item(2, 5).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 5).Value = Format((Convert.ToInt16(.Item(2, 5).Value, 16) - (.Item(4, 5).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK23.Text = "✔"
        Else : TochkaK23.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK24.Click
        If NTochek < 6 Then Exit Sub
        If TochkaK24.Text = Nothing Then
            With DataGridView4
                .Item(2, 4).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 4).Value = Format((Convert.ToInt16(.Item(2, 4).Value, 16) - (.Item(4, 4).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK24.Text = "✔"
        Else : TochkaK24.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK25.Click
        If NTochek < 5 Then Exit Sub
        If TochkaK25.Text = Nothing Then
            With DataGridView4
                .Item(2, 3).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 3).Value = Format((Convert.ToInt16(.Item(2, 3).Value, 16) - (.Item(4, 3).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK25.Text = "✔"
        Else : TochkaK25.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK26.Click
        If NTochek < 4 Then Exit Sub
        If TochkaK26.Text = Nothing Then
            With DataGridView4
                .Item(2, 2).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 2).Value = Format((Convert.ToInt16(.Item(2, 2).Value, 16) - (.Item(4, 2).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK26.Text = "✔"
        Else : TochkaK26.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK27.Click
        If NTochek < 3 Then Exit Sub
        If TochkaK27.Text = Nothing Then
            With DataGridView4
                .Item(2, 1).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 1).Value = Format((Convert.ToInt16(.Item(2, 1).Value, 16) - (.Item(4, 1).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK27.Text = "✔"
        Else : TochkaK27.Text = Nothing
        End If
    End Sub
    Private Sub TochkaK28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK28.Click
        ' With NTochek at 2 this is the only handler here that writes, since every other guard
        ' needs 3 or more.
        If NTochek < 2 Then Exit Sub
        If TochkaK28.Text = Nothing Then
            With DataGridView4
                .Item(2, 0).Value = DATA_ADC_NORM.ToString("X4")
                .Item(6, 0).Value = Format((Convert.ToInt16(.Item(2, 0).Value, 16) - (.Item(4, 0).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK28.Text = "✔"
        Else : TochkaK28.Text = Nothing
        End If

    End Sub

    '***********************Переключение способов градуировки*********************
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' CheckedChanged also fires when the button is unchecked, so the Checked test limits the
        ' rebuild to switching onto RadioButton1. With Status empty, nothing is cleared.
        If (RadioButton1.Checked = True) And (Status.Text <> vbNullString) Then
            DataGridView1.Rows.Clear()
            DataGridView4.Rows.Clear()
            ' Both grids are emptied first, so Tabl runs on grids with no rows.
            Call Tabl()
        End If
    End Sub
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ' Runs only while statusColor equals Color.Green. Color equality also compares how the
        ' color was made, so a green built from ARGB values does not match.
        If (RadioButton2.Checked = True) And (statusColor.BackColor = Color.Green) Then
            ' SHAG is the Single form of the factor the TochkaK handlers divide by: one Out unit
            ' is 1/1625.6 of a column-5 unit. Only DataGridView1 is cleared here, and
            ' DataGridView4 keeps its rows.
            DataGridView1.Rows.Clear() : Dim SHAG As Single = 0.0006151575F
            ' The loop runs to Pnt inclusive, giving Pnt+1 rows. Pnt must therefore lie between 0
            ' and 14, because InT and Out hold 15 values once marshalled; a negative Pnt adds no
            ' rows.
            For i As Integer = 0 To STRUCread.NormMain(0).Pnt
                With DataGridView1
                    ' Column 0 numbers rows from 1. Index i matches the row just added because the
                    ' grid was emptied above.
                    .Rows.Add() : .Item(0, i).Value = i + 1
                    ' "X4" on a Short shows the raw 16-bit pattern, without a sign: -3000 gives "F448".
                    .Item(1, i).Value = STRUCread.NormMain(0).InT(i).ToString("X4")
                    .Item(4, i).Value = STRUCread.NormMain(0).Out(i).ToString("X4")
                    ' Example: Out 0 gives "4.000", Out 13005 gives "12.000" and Out 26010 gives
                    ' "20.000".
                    .Item(5, i).Value = Format(STRUCread.NormMain(0).Out(i) * SHAG + 4.0F, "0.000")
                End With
            Next
        End If
    End Sub

#Region "Структуры"

    ''' <summary>
    ''' With Pack 1 the fields sit back to back: Offset at byte 0, Gain at 2, and Mode, R, PreK and
    ''' PreF at bytes 4 to 7, 8 bytes in all.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure strADC
        Dim Offset As Short
        Dim Gain As UShort
        Dim Mode As Byte
        Dim R As Byte
        Dim PreK As Byte
        Dim PreF As Byte
    End Structure

    ''' <summary>
    ''' 10 bytes: Enable and R at bytes 0 and 1, Offset at 2, Gain at 4, and Type, Range, Clock and
    ''' StepR at bytes 6 to 9.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure strDAC
        Dim Enable As Byte
        Dim R As Byte
        Dim Offset As Short
        Dim Gain As Short
        Dim Type As Byte
        Dim Range As Byte
        Dim Clock As Byte
        Dim StepR As Byte
    End Structure

    ''' <summary>
    ''' One table of 15 points, 128 bytes: each array with the Short after it fills 16 values.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure strNormP
        ''' <summary>
        ''' SizeConst makes each array an inline block of 15 Shorts (30 bytes) in the marshalled
        ''' layout. As a managed field it is only a reference, Nothing until assigned;
        ''' Marshal.PtrToStructure allocates it with 15 elements.
        ''' </summary>
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=15)> _
        Dim InT() As Short
        ''' <summary>
        ''' Pnt sits at byte 30, and RadioButton2 uses it as the last row index of the table.
        ''' </summary>
        Dim Pnt As Short
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=15)> _
        Dim Din() As Short
        Dim R1 As Short
        ''' <summary>
        ''' Out starts at byte 64, and RadioButton2 shows it in columns 4 and 5 of DataGridView1.
        ''' </summary>
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=15)> _
        Dim Out() As Short
        Dim R2 As Short
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=15)> _
        Dim Dout() As Short
        Dim R3 As Short
    End Structure

    ''' <summary>
    ''' The thermal table of 7 points, 64 bytes, laid out as strNormP.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure strNormT
        ''' <summary>
        ''' Seven Shorts per array plus the Short after it make 16 bytes per group, so Pnt sits at
        ''' byte 14.
        ''' </summary>
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=7)> _
        Dim InT() As Short
        Dim Pnt As Short
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=7)> _
        Dim Din() As Short
        Dim R1 As Short
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=7)> _
        Dim Out() As Short
        Dim R2 As Short
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=7)> _
        Dim Dout() As Short
        Dim R3 As Short
    End Structure

    ''' <summary>
    ''' Packed to 4 bytes: Enable, R, Prot, Baud.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure strDigit
        Dim Enable As Byte
        Dim R As Byte
        Dim Prot As Byte
        Dim Baud As Byte
    End Structure

    ''' <summary>
    ''' The whole block is 473 bytes under Pack 1: 384 for NormMain, 64 for NormTerm, 8 for ADC, 10
    ''' for DAC, 4 for Digit and 3 single bytes. Changing a field's type, its order or a SizeConst
    ''' moves every later offset.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure strData
        ''' <summary>
        ''' Three strNormP tables lie back to back at bytes 0 to 383; SizeConst here counts
        ''' structures, not bytes. RadioButton2 reads index 0.
        ''' </summary>
        <MarshalAsAttribute(UnmanagedType.ByValArray, SizeConst:=3)> _
        Public NormMain() As strNormP
        ''' <summary>
        ''' NormTerm starts at byte 384, ADC at 448, DAC at 456 and Digit at 466.
        ''' </summary>
        Dim NormTerm As strNormT
        Dim ADC As strADC
        Dim DAC As strDAC
        Dim Digit As strDigit
        ''' <summary>
        ''' The three trailing bytes sit at 470, 471 and 472.
        ''' </summary>
        Dim NumTabl As Byte
        Dim TermCorr As Byte
        Dim Filtr As Byte
    End Structure

#End Region

End Class
