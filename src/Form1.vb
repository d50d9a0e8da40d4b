' Declares a Windows Forms window's controls, serial port, timers and background worker, together
' with the form-level buffers, flags and counters that the form's event handlers share.
' Construction runs the field initializers first, so the bitmaps, their Graphics objects and the
' preset arrays and numbers exist before InitializeComponent builds the controls. Every component
' field is WithEvents, so handlers can attach to it with Handles clauses. Disposal releases the
' components container and then hands off to the base form.
Imports System.Convert
Imports System.Threading
Imports System.ComponentModel
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents fields can be reached from anywhere in the assembly, and Handles clauses
    ''' bind to them, so assigning a new control rewires those handlers.
    ''' </summary>
    Friend WithEvents cmbPort As System.Windows.Forms.ComboBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ФайлToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ВыходToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents statusColor As System.Windows.Forms.PictureBox
    Friend WithEvents Status As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' SerialPort raises DataReceived on a thread-pool thread, not the UI thread, so a handler of
    ''' that event must marshal to the form before touching controls.
    ''' </summary>
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread, so their handlers can update controls
    ''' directly but block the interface while they run.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents Timer5 As System.Windows.Forms.Timer
    Friend WithEvents ReadyToRead As System.Windows.Forms.Timer
    Friend WithEvents TimerRekvizit As System.Windows.Forms.Timer
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' BackgroundWorker runs DoWork off the UI thread and reports progress and completion back
    ''' through events raised on the thread that started it.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents StopProg As System.Windows.Forms.Timer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Timer6 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Tochka0 As System.Windows.Forms.Button
    Friend WithEvents Tochka1 As System.Windows.Forms.Button
    Friend WithEvents Tochka3 As System.Windows.Forms.Button
    Friend WithEvents Tochka2 As System.Windows.Forms.Button
    Friend WithEvents Tochka7 As System.Windows.Forms.Button
    Friend WithEvents Tochka6 As System.Windows.Forms.Button
    Friend WithEvents Tochka5 As System.Windows.Forms.Button
    Friend WithEvents Tochka4 As System.Windows.Forms.Button
    Friend WithEvents Tochka14 As System.Windows.Forms.Button
    Friend WithEvents Tochka13 As System.Windows.Forms.Button
    Friend WithEvents Tochka12 As System.Windows.Forms.Button
    Friend WithEvents Tochka11 As System.Windows.Forms.Button
    Friend WithEvents Tochka10 As System.Windows.Forms.Button
    Friend WithEvents Tochka9 As System.Windows.Forms.Button
    Friend WithEvents Tochka8 As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Grafik1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView4 As System.Windows.Forms.DataGridView
    Friend WithEvents TochkaK0 As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox

    '===============================Объявление глобальных переменных================================
    Dim myPort As Array
    Dim Firmware, stat As String
    Dim rekvizitin() As String
    Dim sum As Byte
    Dim StatusFirm, StatusRead, OLDstad As Byte
    ''' <summary>
    ''' Boolean fields start as False until some handler sets them.
    ''' </summary>
    Dim ReadyToReadBuf, OneConnect, OneConnectToRegular, BackUp, OLD As Boolean
    Dim StatusCodGo As Byte
    '-------------------------------Переменные ПРОШИВКИ-----------------------------------------------
    Dim StatusCod As Byte
    Dim Datafirm() As Byte
    Dim DataFirmByte(,) As Byte
    '-------------------------------Переменные РАБОТЫ-------------------------------------------------
    Dim Data() As Byte = {}, DataWithin() As Byte = {}, DataRekviz2(63) As Byte, DataRekviz3(63) As Byte, Dataout(), Datain() As Byte
    Dim Bufin() As Byte = {}, BufHard() As Byte = {}
    '--------------------------------Дополнительные переменные----------------------------------------
    Dim Buf(), StatusOtveta, StatusRekvizit, SendParametrs1, SendParametrs2, ReadParametrs, RedyToReadParametrs, RedyToReadParametrs2, NTochek, StatusErr, ParametrsWrite, DCorr, SNCorr As Byte
    '---------------------------------Переменные для ТАЙМЕРА ПРОШИВКИ-------------------------------
    Dim DataFirmAdr(,) As System.UInt16, DataFirmBlok(,) As System.UInt16, CleanAdr() As System.UInt16 = {}, MBoxFirm As Microsoft.VisualBasic.MsgBoxResult
    '----------------------------------Переменные для таймера -----------------------------------------
    Dim buftick, k, c, f, tiktak, tiktakfirm, err, cuklov, TimeFirm, dr, drNow As UInteger
    ''' <summary>
    ''' &amp;HE000 is 57344, so adding more than 8191 would pass the UInt16 maximum of 65535 and
    ''' overflow.
    ''' </summary>
    Dim adr As System.UInt16 = &HE000
    Dim nameFirmSave, SaveFileTxt As String
    Dim DataGridArry() As DataTable
    '*******************************Работа Переменные********************************
    Dim S, Sa, DATA_MAIN, DATA_TEMP, DATA_ADC, DATA_ADC_NORM, DATA_ADC_TEMP As Short
    ''' <summary>
    ''' G and Ga start at 0, and TOK starts at 10923.
    ''' </summary>
    Dim G, Ga As UShort, TOK As UShort = 10923
    ''' <summary>
    ''' Each bitmap is 30 pixels wide and 222 tall, so valid pixel coordinates run from x 0 to 29
    ''' and y 0 to 221.
    ''' </summary>
    Dim Bitmap1 As New Bitmap(30, 222)
    Dim Bitmap2 As New Bitmap(30, 222)
    ''' <summary>
    ''' Drawing through Graf1 or Graf2 changes the pixels of Bitmap1 or Bitmap2 in place, so the
    ''' bitmap must be displayed again to show the change.
    ''' </summary>
    Dim Graf1 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap1)
    Dim Graf2 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap2)
    Dim SNold, HIold As Integer
    Dim STRUC, STRUCwrite, STRUCread, STRUCtmp As strData

    ''' <summary>
    ''' Field initializers have already run by the time InitializeComponent creates and wires the
    ''' controls here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base Dispose runs even if releasing the components throws.
        Try
            ' Managed components are released only on an explicit Dispose, when disposing is True,
            ' and only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
