' Lets the user load, edit and save a Windows-1251 text and send it to a device over serial port
' COM1. The port is opened once when the form loads and closed when it closes. The send handler
' writes a start letter, then a fixed 512-byte frame: two length bytes, a speed byte from the
' speed combo box, the text's character codes and zero padding. Each byte goes out as two
' uppercase hexadecimal ASCII digits with a 50 ms pause.
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Ports


Partial Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim L As Integer
    Dim comportnum As Byte
    Dim red As Byte
    Dim speed As Byte

    ''' <summary>
    ''' Hold the text length split over two bytes: up to 255 in the first, the remainder in the
    ''' second.
    ''' </summary>
    Dim e1, e2 As Byte

    Dim c, c1, c2 As Integer
    ''' <summary>
    ''' r is the number of characters to send; r1 is the last frame position that holds a character,
    ''' three header bytes further on.
    ''' </summary>
    Dim r, r1 As Integer

    Dim d As Integer
    Dim TextString, Letter As String

    Private WithEvents serialPort As New SerialPort


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting the index raises SelectedIndexChanged, so speed gets the first list item before
        ' any send.
        cmbSpeed.SelectedIndex = 0
        Try
            With serialPort
                .PortName = "COM1"
                .BaudRate = 9600
                .Parity = IO.Ports.Parity.None
                .DataBits = 8
                .StopBits = IO.Ports.StopBits.One
                ' Only the letter S, the digits and A to F are ever written, so this encoding does
                ' not change the bytes sent.
                .Encoding = System.Text.Encoding.Default
            End With
            serialPort.Open()
        Catch ex As Exception
            ' If opening fails the port stays closed, and each later Write throws inside the send
            ' handler's Try.
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        serialPort.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim InStream As System.IO.StreamReader
        Dim fn As String

        ofdText.Filter = "Текстовые файлы(*.txt)|*.txt"


        If ofdText.ShowDialog = DialogResult.OK Then
            fn = ofdText.FileName

            ' Byte-order-mark detection is off, so the file is always decoded as Windows-1251.
            InStream = New StreamReader(fn, System.Text.Encoding.GetEncoding("Windows-1251"), False)
            tbText.Text = InStream.ReadToEnd()
            InStream.Close()
            tbText.Refresh()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim OutStream As System.IO.StreamWriter
        Dim fn As String

        sfdText.Filter = "Текстовые файлы(*.txt)|*.txt"

        If sfdText.ShowDialog = DialogResult.OK Then
            fn = sfdText.FileName


            OutStream = New StreamWriter(fn, False, System.Text.Encoding.GetEncoding("Windows-1251"))
            ' WriteLine adds a line break after the text.
            OutStream.WriteLine(tbText.Text)
            OutStream.Flush()
            OutStream.Close()
        End If
    End Sub



    Private Sub btnLoadRunString_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadRunString.Click
        Try
            ' DoEvents in the loop below would otherwise let a second click start another send or
            ' change the speed mid-frame.
            btnLoadRunString.Enabled = False
            Button1.Enabled = False
            Button2.Enabled = False
            cmbSpeed.Enabled = False

            TextString = tbText.Text
            r = Len(TextString)

            If r = 0 Then
                TextString = "      ЭТО ДЕМО РЕЖИМ. ЗАГРУЗИТЕ СВОЙ ТЕКСТ!      "
                tbText.Text = TextString
                tbText.Refresh()
                r = Len(TextString)
                Threading.Thread.Sleep(1000)
            End If

            If cbUpper.Checked = True Then TextString = TextString.ToUpper()

            serialPort.Write("S")               'стартуем 

            ' The frame holds 509 characters after the length and the speed; the rest is not sent.
            If r > 509 Then r = 509
            ' Example: r = 300 gives e1 = 255, e2 = 45 and r1 = 303.
            If r <= 255 Then
                e1 = r                        'сегментов в строке 
                e2 = 0                        'сегментов в строке 
            End If
            If r > 255 Then
                e1 = 255                        'сегментов в строке 
                e2 = r - 255                        'сегментов в строке 
            End If
            r1 = r + 3

            For c = 1 To 512
                ' c / 5 reaches 100 at c = 500 and 102 at c = 512, hence the cap.
                c2 = c / 5                    'чтобы не уменьш, покачать до выхода за 100% = 512/5
                c2 = Int(c2)
                If c2 > 100 Then c2 = 100
                Me.Text = "Загрузка..." & c2 & "%"

                If c = 1 Then red = e1
                If c = 2 Then red = e2
                If c = 3 Then red = speed
                If c > 3 And c <= r1 Then                    'начинаем загр байты, цвет-фон
                    c1 = c - 3

                    Letter = Mid(TextString, c1, 1)
                    red = Asc(Letter)
                End If
                ' Positions from r1 + 1 to 512 are zero, so every frame is 512 bytes.
                If c > r1 Then red = 0
                ' The high nibble is shifted down, Or &H30 maps 0 to 15 onto &H30 to &H3F, and
                ' adding 7 moves 10 to 15 onto A to F. Example: red = 200 (&HC8) gives 12, &H3C,
                ' then &H43 'C'; the low nibble 8 gives '8'.
                d = red And &HF0
                d = d / 16
                d = d Or &H30
                If d > &H39 Then d = d + 7

                serialPort.Write(Chr(d))    'передача через ком порт

                d = red And &HF
                d = d Or &H30
                If d > &H39 Then d = d + 7

                serialPort.Write(Chr(d))    'передача через ком порт
                ' With this pause a full frame takes at least about 25.6 seconds.
                Threading.Thread.Sleep(50)

                Application.DoEvents()
            Next


            Me.Text = "Данные загружены!"
            Threading.Thread.Sleep(1000)
            Me.Text = "БEГУЩAЯ CTPOКA"


        Catch ex As Exception

            MsgBox(ex.ToString)

        Finally
            btnLoadRunString.Enabled = True
            Button1.Enabled = True
            Button2.Enabled = True
            cmbSpeed.Enabled = True
        End Try

    End Sub

    Private Sub cmbSpeed_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSpeed.SelectedIndexChanged
        ' SelectedItem is converted implicitly to Byte, so the list items must be numbers from 0
        ' to 255.
        speed = cmbSpeed.SelectedItem
    End Sub


End Class
