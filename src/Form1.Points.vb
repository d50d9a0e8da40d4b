' Redraws two vertical bar indicators of the signed reading DATA_ADC on every Timer2 tick, and
' lets the operator capture readings into calibration grids. The Tochka0–Tochka28 buttons copy
' DATA_ADC_TEMP as hex into DataGridView1: Tochka0–14 fill column 1 from row 0 down, and
' Tochka15–28 fill column 2 from row 13 back to row 0. The TochkaK buttons copy DATA_ADC_NORM into
' DataGridView4 and compute a percentage beside it. Every capture button works only while NTochek
' covers its row, and toggles a check mark on itself. Button17 checks column 1, sets the shared
' flags ParametrsWrite, RedyToReadParametrs2 and StatusCodGo, and only then enables Timer1.
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Imports System.IO.Ports
Imports System.Threading
Imports System.Object


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Обработка таймеров --------------------------------------------------------
    'Тикание таймера 2------------------------------------------------------------
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Scales the signed reading to a bar height in pixels, with y=111 as the zero line and
        ' 32768 as full scale. The Double result is rounded when stored in the Integer. Example:
        ' DATA_ADC=26010 gives 111*26010/32768 ≈ 88.1, so Gi=88; DATA_ADC=-26010 gives -88.
        Dim Gi As Integer = 111 * DATA_ADC / 32768

        'Отрисовка в графическом режиме 1 (головной модуль ГИ-1)------------------
        Graf1.Clear(Color.FromKnownColor(KnownColor.ButtonHighlight))
        'Индикаторы поля
        If DATA_ADC > 0 Then
            ' A positive reading draws a bar upward, from y=111-Gi with height Gi, so its bottom
            ' edge sits on the zero line. It turns red only above 26010, the level of the
            ' reference line at 111-88.
            If (DATA_ADC > 26010) Then 'выход за верхний предел
                Graf1.DrawRectangle(Pens.Red, 0, 111 - Gi, 30, Gi)
                Graf1.FillRectangle(Brushes.Red, 0, 111 - Gi, 30, Gi)
            Else
                Graf1.DrawRectangle(Pens.Green, 0, 111 - Gi, 30, Gi)
                Graf1.FillRectangle(Brushes.Green, 0, 111 - Gi, 30, Gi)
            End If
        Else
            ' Zero and negative readings draw the bar downward from the zero line with height -Gi,
            ' which is non-negative. For zero the height is 0, so nothing visible is drawn. Red
            ' marks readings below -26010.
            If (DATA_ADC < -26010) Then 'выход за нижний предел
                Graf1.DrawRectangle(Pens.Red, 0, 111, 30, 0 - Gi)
                Graf1.FillRectangle(Brushes.Red, 0, 111, 30, 0 - Gi)
            Else
                Graf1.DrawRectangle(Pens.Green, 0, 111, 30, 0 - Gi)
                Graf1.FillRectangle(Brushes.Green, 0, 111, 30, 0 - Gi)
            End If
        End If
        ' The three black reference lines sit at ±88 px around the zero line, matching ±26010
        ' through the scaling above (111*26010/32768 rounds to 88).
        Graf1.DrawLine(Pens.Black, 0, 111 - 88, 30, 111 - 88)
        Graf1.DrawLine(Pens.Black, 0, 111, 30, 111)
        Graf1.DrawLine(Pens.Black, 0, 111 + 88, 30, 111 + 88)
        ' Assigns Bitmap1 to Grafik1.Image after the drawing, so the first picture box shows this
        ' tick's bar.
        Grafik1.Image = Bitmap1


        'Отрисовка в пошаговом режиме 2 (головной модуль ГИ-2)-------------------
        Graf2.Clear(Color.FromKnownColor(KnownColor.ButtonHighlight))
        'Индикаторы поля
        If DATA_ADC > 0 Then
            ' In the second indicator, positive readings fall into five bands with edges at 22281,
            ' 21626, 19660 and 655. Each If checks one band, and the bands do not overlap, so
            ' exactly one branch draws. Above 22281 the bar is red.
            If (DATA_ADC > (13000 + 9281)) Then 'выход за верхний предел
                Graf2.DrawRectangle(Pens.Red, 0, 111 - Gi, 30, Gi)
                Graf2.FillRectangle(Brushes.Red, 0, 111 - Gi, 30, Gi)
            End If
            ' From 21626 to 22281 the bar is yellow, with an orange line across its top edge at
            ' y=111-Gi.
            If (DATA_ADC <= (13000 + 9281) And DATA_ADC > (13000 + 8626)) Then 'выход за верхний порог 
                Graf2.DrawRectangle(Pens.Yellow, 0, 111 - Gi, 30, Gi)
                Graf2.FillRectangle(Brushes.Yellow, 0, 111 - Gi, 30, Gi)
                Graf2.DrawLine(Pens.Orange, 0, 111 - Gi, 30, 111 - Gi)
            End If
            ' Green band from 19660 to 21626. Its edges map to 111*19660/32768 ≈ 66.6 → 67 px and
            ' 111*21626/32768 ≈ 73.3 → 73 px, which are the two black lines drawn at the end.
            If (DATA_ADC <= (13000 + 8626) And DATA_ADC > (13000 + 6660)) Then 'норма
                Graf2.DrawRectangle(Pens.Green, 0, 111 - Gi, 30, Gi)
                Graf2.FillRectangle(Brushes.Green, 0, 111 - Gi, 30, Gi)
            End If
            ' Readings above 655 and up to 19660 draw a yellow bar with an orange top line, the
            ' same as the upper warning band.
            If (DATA_ADC <= (13000 + 6660) And DATA_ADC > (13000 - 13000 + 655)) Then 'выход за нижний порог
                Graf2.DrawRectangle(Pens.Yellow, 0, 111 - Gi, 30, Gi)
                Graf2.FillRectangle(Brushes.Yellow, 0, 111 - Gi, 30, Gi)
                Graf2.DrawLine(Pens.Orange, 0, 111 - Gi, 30, 111 - Gi)
            End If
            ' Readings of 655 or less, down to 1, draw a green bar. At 655 the height is
            ' 111*655/32768 ≈ 2.2 → 2 px.
            If (DATA_ADC <= (13000 - 13000 + 655)) Then 'выход за нижний предел
                Graf2.DrawRectangle(Pens.Green, 0, 111 - Gi, 30, Gi)
                Graf2.FillRectangle(Brushes.Green, 0, 111 - Gi, 30, Gi)
            End If
        Else
            ' Zero and negative readings have their own bands. Above -655, which includes 0, the
            ' bar is green and drawn downward from y=111.
            If (DATA_ADC > (13000 - 13000 - 655)) Then 'норма
                Graf2.DrawRectangle(Pens.Green, 0, 111, 30, 0 - Gi)
                Graf2.FillRectangle(Brushes.Green, 0, 111, 30, 0 - Gi)
            End If
            If (DATA_ADC > (13000 - 13000 - 1310) And DATA_ADC <= (13000 - 13000 - 655)) Then 'выход за нижний порог
                Graf2.DrawRectangle(Pens.Yellow, 0, 111, 30, 0 - Gi)
                Graf2.FillRectangle(Brushes.Yellow, 0, 111, 30, 0 - Gi)
                ' Because Gi is negative here, y=111-Gi lies below the zero line, at the bottom
                ' end of the downward bar. Example: DATA_ADC=-1000 gives Gi ≈ -3.4 → -3, so the
                ' orange line is at y=114.
                Graf2.DrawLine(Pens.Orange, 0, 111 - Gi, 30, 111 - Gi)
            End If
            ' At -1310 or below, the bar is red.
            If (DATA_ADC <= (13000 - 13000 - 1310)) Then 'выход за нижний предел
                Graf2.DrawRectangle(Pens.Red, 0, 111, 30, 0 - Gi)
                Graf2.FillRectangle(Brushes.Red, 0, 111, 30, 0 - Gi)
            End If
        End If
        ' Reference lines at the zero line and at y=44 and y=38, the 67 px and 73 px heights that
        ' bound the green band for positive readings.
        Graf2.DrawLine(Pens.Black, 0, 111, 30, 111)
        Graf2.DrawLine(Pens.Black, 0, 111 - 67, 30, 111 - 67)
        Graf2.DrawLine(Pens.Black, 0, 111 - 73, 30, 111 - 73)
    End Sub
    'Обработка точек--------------------------------------------------------------
    Private Sub Tochka0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka0.Click
        ' Each capture button works only when NTochek covers its row: button k writes row k and
        ' needs NTochek ≥ k+1. With NTochek=0, every Tochka0–14 click does nothing.
        If NTochek < 1 Then Exit Sub
        ' An empty or Nothing Text means the point has not been taken yet. The first click writes
        ' the reading and sets the check mark. A second click only clears the mark and leaves the
        ' cell value in place, and a third click captures a new value.
        If Me.Tochka0.Text = Nothing Then
            ' "X4" formats the reading as uppercase hex padded to at least four digits. Example:
            ' 1000 becomes "03E8".
            DataGridView1.Item(1, 0).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka0.Text = "✔"
        Else
            ' Clearing the mark does not erase the grid cell, so Button17's completeness check
            ' still counts this row as filled.
            Tochka0.Text = Nothing
        End If
    End Sub
    Private Sub Tochka1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka1.Click
        If NTochek < 2 Then Exit Sub
        If Me.Tochka1.Text = Nothing Then
            DataGridView1.Item(1, 1).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka1.Text = "✔"
        Else
            Tochka1.Text = Nothing
        End If
    End Sub
    Private Sub Tochka2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka2.Click
        If NTochek < 3 Then Exit Sub
        If Me.Tochka2.Text = Nothing Then
            DataGridView1.Item(1, 2).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka2.Text = "✔"
        Else
            Tochka2.Text = Nothing
        End If
    End Sub
    Private Sub Tochka3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka3.Click
        If NTochek < 4 Then Exit Sub
        If Me.Tochka3.Text = Nothing Then
            DataGridView1.Item(1, 3).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka3.Text = "✔"
        Else
            Tochka3.Text = Nothing
        End If
    End Sub
    Private Sub Tochka4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka4.Click
        If NTochek < 5 Then Exit Sub
        If Me.Tochka4.Text = Nothing Then
            DataGridView1.Item(1, 4).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka4.Text = "✔"
        Else
            Tochka4.Text = Nothing
        End If
    End Sub
    Private Sub Tochka5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka5.Click
        If NTochek < 6 Then Exit Sub
        If Me.Tochka5.Text = Nothing Then
            DataGridView1.Item(1, 5).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka5.Text = "✔"
        Else
            Tochka5.Text = Nothing
        End If
    End Sub
    Private Sub Tochka6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka6.Click
        If NTochek < 7 Then Exit Sub
        If Me.Tochka6.Text = Nothing Then
            DataGridView1.Item(1, 6).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka6.Text = "✔"
        Else
            Tochka6.Text = Nothing
        End If
    End Sub
    Private Sub Tochka7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka7.Click
        If NTochek < 8 Then Exit Sub
        If Me.Tochka7.Text = Nothing Then
            DataGridView1.Item(1, 7).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka7.Text = "✔"
        Else
            Tochka7.Text = Nothing
        End If
    End Sub
    Private Sub Tochka8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka8.Click
        If NTochek < 9 Then Exit Sub
        If Me.Tochka8.Text = Nothing Then
            DataGridView1.Item(1, 8).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka8.Text = "✔"
        Else
            Tochka8.Text = Nothing
        End If
    End Sub
    Private Sub Tochka9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka9.Click
        If NTochek < 10 Then Exit Sub
        If Me.Tochka9.Text = Nothing Then
            DataGridView1.Item(1, 9).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka9.Text = "✔"
        Else
            Tochka9.Text = Nothing
        End If
    End Sub
    Private Sub Tochka10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka10.Click
        If NTochek < 11 Then Exit Sub
        If Me.Tochka10.Text = Nothing Then
            DataGridView1.Item(1, 10).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka10.Text = "✔"
        Else
            Tochka10.Text = Nothing
        End If
    End Sub
    Private Sub Tochka11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka11.Click
        If NTochek < 12 Then Exit Sub
        If Me.Tochka11.Text = Nothing Then
            DataGridView1.Item(1, 11).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka11.Text = "✔"
        Else
            Tochka11.Text = Nothing
        End If
    End Sub
    Private Sub Tochka12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka12.Click
        If NTochek < 13 Then Exit Sub
        If Me.Tochka12.Text = Nothing Then
            DataGridView1.Item(1, 12).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka12.Text = "✔"
        Else
            Tochka12.Text = Nothing
        End If
    End Sub
    Private Sub Tochka13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka13.Click
        If NTochek < 14 Then Exit Sub
        If Me.Tochka13.Text = Nothing Then
            DataGridView1.Item(1, 13).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka13.Text = "✔"
        Else
            Tochka13.Text = Nothing
        End If
    End Sub
    Private Sub Tochka14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka14.Click
        If NTochek < 15 Then Exit Sub
        If Me.Tochka14.Text = Nothing Then
            DataGridView1.Item(1, 14).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka14.Text = "✔"
        Else
            Tochka14.Text = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Tochka15–28 write column 2 in reverse row order: Tochka15 writes row 13, and Tochka28 writes
    ''' row 0. Their guard requires NTochek ≥ row+2, one more than the column 1 buttons need for the
    ''' same row. Example: with NTochek=5, Tochka25 (row 3) works, but Tochka24 (row 4) exits.
    ''' </summary>
    Private Sub Tochka15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka15.Click
        If NTochek < 15 Then Exit Sub
        If Me.Tochka15.Text = Nothing Then
            ' Column 2 has no row 14 writer, so with NTochek=15 column 2 can hold at most 14
            ' captured values.
            DataGridView1.Item(2, 13).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka15.Text = "✔"
        Else
            Tochka15.Text = Nothing
        End If
    End Sub
    Private Sub Tochka16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka16.Click
        If NTochek < 14 Then Exit Sub
        If Me.Tochka16.Text = Nothing Then
            DataGridView1.Item(2, 12).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka16.Text = "✔"
        Else
            Tochka16.Text = Nothing
        End If
    End Sub
    Private Sub Tochka17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka17.Click
        If NTochek < 13 Then Exit Sub
        If Me.Tochka17.Text = Nothing Then
            DataGridView1.Item(2, 11).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka17.Text = "✔"
        Else
            Tochka17.Text = Nothing
        End If
    End Sub
    Private Sub Tochka18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka18.Click
        If NTochek < 12 Then Exit Sub
        If Me.Tochka18.Text = Nothing Then
            DataGridView1.Item(2, 10).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka18.Text = "✔"
        Else
            Tochka18.Text = Nothing
        End If
    End Sub
    Private Sub Tochka19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka19.Click
        If NTochek < 11 Then Exit Sub
        If Me.Tochka19.Text = Nothing Then
            DataGridView1.Item(2, 9).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka19.Text = "✔"
        Else
            Tochka19.Text = Nothing
        End If
    End Sub
    Private Sub Tochka20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka20.Click
        If NTochek < 10 Then Exit Sub
        If Me.Tochka20.Text = Nothing Then
            DataGridView1.Item(2, 8).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka20.Text = "✔"
        Else
            Tochka20.Text = Nothing
        End If
    End Sub
    Private Sub Tochka21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka21.Click
        If NTochek < 9 Then Exit Sub
        If Me.Tochka21.Text = Nothing Then
            DataGridView1.Item(2, 7).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka21.Text = "✔"
        Else
            Tochka21.Text = Nothing
        End If
    End Sub
    Private Sub Tochka22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka22.Click
        If NTochek < 8 Then Exit Sub
        If Me.Tochka22.Text = Nothing Then
            DataGridView1.Item(2, 6).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka22.Text = "✔"
        Else
            Tochka22.Text = Nothing
        End If
    End Sub
    Private Sub Tochka23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka23.Click
        If NTochek < 7 Then Exit Sub
        If Me.Tochka23.Text = Nothing Then
            DataGridView1.Item(2, 5).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka23.Text = "✔"
        Else
            Tochka23.Text = Nothing
        End If
    End Sub
    Private Sub Tochka24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka24.Click
        If NTochek < 6 Then Exit Sub
        If Me.Tochka24.Text = Nothing Then
            DataGridView1.Item(2, 4).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka24.Text = "✔"
        Else
            Tochka24.Text = Nothing
        End If
    End Sub
    Private Sub Tochka25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka25.Click
        If NTochek < 5 Then Exit Sub
        If Me.Tochka25.Text = Nothing Then
            DataGridView1.Item(2, 3).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka25.Text = "✔"
        Else
            Tochka25.Text = Nothing
        End If
    End Sub
    Private Sub Tochka26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka26.Click
        If NTochek < 4 Then Exit Sub
        If Me.Tochka26.Text = Nothing Then
            DataGridView1.Item(2, 2).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka26.Text = "✔"
        Else
            Tochka26.Text = Nothing
        End If
    End Sub
    Private Sub Tochka27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka27.Click
        If NTochek < 3 Then Exit Sub
        If Me.Tochka27.Text = Nothing Then
            DataGridView1.Item(2, 1).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka27.Text = "✔"
        Else
            Tochka27.Text = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Tochka28 is the last button in the reverse sequence. It fills row 0 of column 2 and needs at
    ''' least two points.
    ''' </summary>
    Private Sub Tochka28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tochka28.Click
        If NTochek < 2 Then Exit Sub
        If Me.Tochka28.Text = Nothing Then
            DataGridView1.Item(2, 0).Value = DATA_ADC_TEMP.ToString("X4")
            Tochka28.Text = "✔"
        Else
            Tochka28.Text = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Only rows 0 to NTochek-1 of column 1 are checked before the write starts. Column 2 is not
    ''' checked. If NTochek is 0, the loop does not run and the write starts at once.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Dim i As Integer
        For i = 0 To NTochek - 1
            If DataGridView1.Item(1, i).Value = Nothing Then
                ' The first empty cell shows a warning and stops the handler, so none of the flags
                ' below are changed.
                MsgBox("Не заполнена таблица!", MsgBoxStyle.Exclamation, "Внимание!")
                Exit Sub
            End If
        Next i
        'Залитие на шину, кнопка Залить (курсовая)
        ParametrsWrite = 2

        ' The panel and the checkbox are disabled while the write is in progress, which blocks
        ' reconnecting or editing during it.
        Panel2.Enabled = False
        CheckBox1.Enabled = False
        If BackUp = False Then
            ' ReDim Data(-1) leaves Data as an empty array. This happens only when BackUp is
            ' False; otherwise the existing contents are kept.
            ReDim Data(-1)
        End If
        RedyToReadParametrs2 = 1
        StatusCodGo = &H81
        ' Timer1 is enabled last, after ParametrsWrite, RedyToReadParametrs2 and StatusCodGo are
        ' all set. Keep this order when adding steps, so that state is complete before Timer1
        ' starts.
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Follows the same sequence as Button17, with ParametrsWrite=3 in place of 2, and starts
    ''' without checking that the table is filled.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Залитие в USB, кнопка Записать в USB
        ParametrsWrite = 3

        Panel2.Enabled = False
        CheckBox1.Enabled = False
        If BackUp = False Then
            ReDim Data(-1)
        End If
        RedyToReadParametrs2 = 1
        StatusCodGo = &H81
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Acts only when statusColor is not red. In that case it calls StatOff, waits, reruns the
    ''' connect handler, and then shows TabPage4 if the box is checked or TabPage3 if not. When
    ''' statusColor is red, the check state changes but neither the connection nor the tab does.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If statusColor.BackColor <> Color.Red Then
            StatOff()
            ' Sleep blocks the UI thread for 200 ms between StatOff and the reconnect call. No
            ' events or repaints are processed during that time.
            System.Threading.Thread.Sleep(200)
            btnConnect_Click(sender, e)
            If CheckBox1.Checked = True Then
                TabControl1.SelectedTab = TabPage4
            Else
                TabControl1.SelectedTab = TabPage3
            End If
        End If
    End Sub
    ''' <summary>
    ''' Captures DATA_ADC_NORM into DataGridView4 row 0 and computes column 5 from it. It uses the
    ''' same NTochek ≥ row+1 guard and toggle behaviour as the Tochka buttons.
    ''' </summary>
    Private Sub TochkaK0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK0.Click
        If NTochek < 1 Then Exit Sub
        If Me.TochkaK0.Text = Nothing Then
            With DataGridView4
                .Item(1, 0).Value = DATA_ADC_NORM.ToString("X4")
                ' Column 5 = (value of the hex in column 1 − (column 4 − 4) /
                ' 0.0006151574803149606) / 26010 × 100, shown with two decimals. Example: column 1
                ' "2000" (8192) with column 4 equal to 4 gives 8192/26010×100 ≈ 31.50.
                ' Convert.ToInt16 with base 16 reads hex above 7FFF as negative, so "FFFF" is -1.
                ' Column 4 is read as it stands, so it must already hold a number.
                .Item(5, 0).Value = Format((Convert.ToInt16(.Item(1, 0).Value, 16) - (.Item(4, 0).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK0.Text = "✔"
        Else
            ' Unchecking keeps the captured value and the computed percentage; only the mark is
            ' cleared.
            TochkaK0.Text = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Same capture as TochkaK0, for row 1. It needs NTochek ≥ 2.
    ''' </summary>
    Private Sub TochkaK1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK1.Click
        If NTochek < 2 Then Exit Sub
        If Me.TochkaK1.Text = Nothing Then
            With DataGridView4
                .Item(1, 1).Value = DATA_ADC_NORM.ToString("X4")
                ' Row 1 percentage, using row 1's own column 4 value in the same formula as row 0.
                .Item(5, 1).Value = Format((Convert.ToInt16(.Item(1, 1).Value, 16) - (.Item(4, 1).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK1.Text = "✔"
        Else
            TochkaK1.Text = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Row 2 capture; needs NTochek ≥ 3.
    ''' </summary>
    Private Sub TochkaK2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK2.Click
        If NTochek < 3 Then Exit Sub
        If Me.TochkaK2.Text = Nothing Then
            With DataGridView4
                .Item(1, 2).Value = DATA_ADC_NORM.ToString("X4")
                .Item(5, 2).Value = Format((Convert.ToInt16(.Item(1, 2).Value, 16) - (.Item(4, 2).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK2.Text = "✔"
        Else
            TochkaK2.Text = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Row 3 capture; needs NTochek ≥ 4.
    ''' </summary>
    Private Sub TochkaK3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK3.Click
        If NTochek < 4 Then Exit Sub
        If Me.TochkaK3.Text = Nothing Then
            With DataGridView4
                .Item(1, 3).Value = DATA_ADC_NORM.ToString("X4")
                .Item(5, 3).Value = Format((Convert.ToInt16(.Item(1, 3).Value, 16) - (.Item(4, 3).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK3.Text = "✔"
        Else
            TochkaK3.Text = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Row 4 capture; needs NTochek ≥ 5.
    ''' </summary>
    Private Sub TochkaK4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK4.Click
        If NTochek < 5 Then Exit Sub
        If Me.TochkaK4.Text = Nothing Then
            With DataGridView4
                .Item(1, 4).Value = DATA_ADC_NORM.ToString("X4")
                .Item(5, 4).Value = Format((Convert.ToInt16(.Item(1, 4).Value, 16) - (.Item(4, 4).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK4.Text = "✔"
        Else
            TochkaK4.Text = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Row 5 capture, the last TochkaK button; needs NTochek ≥ 6. Rows beyond 5 of DataGridView4
    ''' have no capture button.
    ''' </summary>
    Private Sub TochkaK5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TochkaK5.Click
        If NTochek < 6 Then Exit Sub
        If Me.TochkaK5.Text = Nothing Then
            With DataGridView4
                .Item(1, 5).Value = DATA_ADC_NORM.ToString("X4")
                .Item(5, 5).Value = Format((Convert.ToInt16(.Item(1, 5).Value, 16) - (.Item(4, 5).Value - 4) / 0.0006151574803149606) / 26010 * 100, "0.00")
            End With
            TochkaK5.Text = "✔"
        Else
            TochkaK5.Text = Nothing
        End If
    End Sub
End Class
