' The jobs of Form1, driven as a user drives them, against the stand-in sign on ./COM1. One class,
' since the tests share ./COM1 and the screen.
Public Class FormTests
    Implements IDisposable

    Private sign As Process
    Private form As Stroca.Form1
    Private dialog As Form
    Private timer As Timer
    Private ReadOnly titles As New List(Of String)
    Private Const Lines = "Бегущая строка" & vbCrLf & "Вторая Line"

    ' Starts the stand-in sign on ./COM1 and opens the form on it.
    Private Function Open() As Stroca.Form1
        Dispose()
        sign = Process.Start(New ProcessStartInfo("../../../../stubs/sign.sh") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Do Until File.Exists("COM1") : Threading.Thread.Sleep(50) : Loop
        form = New Stroca.Form1
        AddHandler form.TextChanged, Sub() titles.Add(form.Text)
        form.Show()
        Return form
    End Function

    ' Opens the form with no ./COM1; the message box that tells why is answered.
    Private Sub OpenWithoutPort()
        Dispose()
        Answer("", "OK")
        form = New Stroca.Form1
        form.Show()
    End Sub

    ' All that the sign has got: it is stopped to read it.
    Private Function Received() As String
        Threading.Thread.Sleep(300)
        sign.Kill()
        Return sign.StandardOutput.ReadToEnd()
    End Function

    ' Whether this process holds the pseudo-terminal that ./COM1 points at.
    Private Shared Function HoldsPort() As Boolean
        Dim find = Process.Start(New ProcessStartInfo("bash", "-c ""find /proc/" & Process.GetCurrentProcess().Id & "/fd -lname $(readlink COM1)""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Return find.StandardOutput.ReadToEnd() <> ""
    End Function

    ' Answers the next modal dialog: the path goes in its file name box, then its button is clicked.
    Private Sub Answer(path As String, button As String)
        timer = New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                Dim d = Application.OpenForms(Application.OpenForms.Count - 1)
                If TypeOf d Is Stroca.Form1 Then Return
                timer.Stop()
                dialog = d
                Dim all = AllControls(d).ToList()
                For Each box In all.OfType(Of ComboBox)().Where(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                    box.Text = path
                Next
                all.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
            End Sub
        timer.Start()
    End Sub

    Private Shared Iterator Function AllControls(parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each child In AllControls(c)
                Yield child
            Next
        Next
    End Function

    ' The frame the sign should get: "S", then the length in two values, the speed, the text's
    ' Windows-1251 codes and zeros, 512 values in all, each as two hex digits.
    Private Shared Function Frame(low As Integer, high As Integer, speed As Integer, text As String) As String
        Dim values = {CByte(low), CByte(high), CByte(speed)}.Concat(Encoding.GetEncoding(1251).GetBytes(text))
        Return "S" & String.Concat(values.Select(Function(v) v.ToString("X2"))).PadRight(1024, "0"c)
    End Function

    ' Sends the text with Run string from a new form and gives what the sign got; an error's message
    ' box is answered.
    Private Function Send(text As String, upper As Boolean, speedIndex As Integer) As String
        Dim f = Open()
        f.Controls("tbText").Text = text
        CType(f.Controls("cbUpper"), CheckBox).Checked = upper
        CType(f.Controls("cmbSpeed"), ComboBox).SelectedIndex = speedIndex
        Answer("", "OK")
        CType(f.Controls("btnLoadRunString"), Button).PerformClick()
        Return Received()
    End Function

    <Fact>
    Public Sub StartOpensTheWindowAndCOM1OrTellsWhy()
        Dim f = Open()
        Assert.True(f.Visible)
        Assert.True(HoldsPort())

        OpenWithoutPort()
        Assert.Equal("MessageBoxForm", dialog.GetType().Name)
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub OpenReadsAWindows1251File()
        Dim path = IO.Path.GetFullPath("open.txt")
        File.WriteAllBytes(path, Encoding.GetEncoding(1251).GetBytes(Lines))
        Dim f = Open()
        Answer(path, "Open")
        CType(f.Controls("Button1"), Button).PerformClick()
        Assert.Equal(Lines, f.Controls("tbText").Text)
    End Sub

    <Fact>
    Public Sub SaveWritesTheBoxAsWindows1251()
        Dim path = IO.Path.GetFullPath("save.txt")
        File.Delete(path)
        Dim f = Open()
        f.Controls("tbText").Text = Lines
        Answer(path, "Save")
        CType(f.Controls("Button2"), Button).PerformClick()
        Assert.Equal(Encoding.GetEncoding(1251).GetBytes(Lines & Environment.NewLine), File.ReadAllBytes(path))
    End Sub

    <Fact>
    Public Sub RunStringSendsTheFrame()
        Dim demo = "      ЭТО ДЕМО РЕЖИМ. ЗАГРУЗИТЕ СВОЙ ТЕКСТ!      "
        Assert.Equal(Frame(demo.Length, 0, 1, demo), Send("", True, 0))
        Assert.Equal(demo, form.Controls("tbText").Text)

        Dim mixed = "Бегущая строка, Line"
        Assert.Equal(Frame(mixed.Length, 0, 6, mixed), Send(mixed, False, 5))

        Dim capitals = Frame(255, 45, 1, String.Concat(Enumerable.Repeat("АБВГД", 60)))
        Assert.Equal(capitals, Send(String.Concat(Enumerable.Repeat("абвгд", 60)), True, 0))
        Assert.Equal({"Загрузка...100%", "Данные загружены!"}, titles.Skip(titles.Count - 3).Take(2))

        ' Past the 509 characters that a frame holds, the first 509 are sent.
        Dim tooLong = String.Concat(Enumerable.Repeat("абвгд", 120))
        Assert.Equal(Frame(255, 254, 1, tooLong.Substring(0, 509)), Send(tooLong, False, 0))

        ' A send that fails, here on a port that could not be opened, gives the controls back.
        OpenWithoutPort()
        Answer("", "OK")
        CType(form.Controls("btnLoadRunString"), Button).PerformClick()
        Assert.All({"btnLoadRunString", "Button1", "Button2", "cmbSpeed"}, Sub(name) Assert.True(form.Controls(name).Enabled))
    End Sub

    <Fact>
    Public Sub ClosingTheWindowClosesThePort()
        Dim f = Open()
        Assert.True(HoldsPort())
        f.Close()
        Assert.False(HoldsPort())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If timer IsNot Nothing Then timer.Stop()
        If form IsNot Nothing Then form.Close()
        If sign IsNot Nothing AndAlso Not sign.HasExited Then sign.Kill()
        File.Delete("COM1")
    End Sub
End Class
