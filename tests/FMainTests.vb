''' <summary>
''' Each test shows a new fMain, whose Load runs against the driver stand-in (stubs/) and a modules
''' file that the test writes. The tests share the stand-in of their process, so they stay in this
''' one class and run one after another.
''' </summary>
Public Class FMainTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test gets its own
    ''' temporary modules file, and Dispose deletes it once that test ends.
    ''' </summary>
    Private ReadOnly modulesPath As String = Path.GetTempFileName()

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(modulesPath)
    End Sub

    ''' <summary>
    ''' In this sample, a line starting with a letter opens a module with its address and a flag (B
    ''' has 0). The lines after it are signals, each with a type code, a name and a value.
    ''' </summary>
    Private Const Sample As String =
        "A 127.0.0.1 1" & vbLf &
        "1 DI_1 1" & vbLf & "1 DI_2 0" & vbLf &
        "2 AI_1 2" & vbLf & "2 AI_2 0" & vbLf &
        "0 DO_1 0" & vbLf & "3 PWM_1 7" & vbLf &
        "7 CHP_1 0" & vbLf & "4 CHV_1 0" & vbLf &
        "B 127.0.0.2 0" & vbLf & "1 DI_B 0" & vbLf

    Private Function Open() As fMain
        ' The sample is rewritten on every call, so edits from SetRaw or Send in one test never
        ' reach the next.
        File.WriteAllText(modulesPath, Sample)
        ' The variable must be set before Show, because Load reads the file when the form is
        ' shown. It is process-wide, which is one reason these tests share one class.
        Environment.SetEnvironmentVariable("SMKBABEL_MODULES", modulesPath)
        Dim form As New fMain()
        form.Show()
        Return form
    End Function

    'Deja correr el timer de la ventana
    Private Sub Pump()
        ' The loop spins DoEvents for 300 ms so the form's timer ticks and reloads the rows.
        ' Assertions made right after SetRaw rely on a tick landing in that window.
        Dim until As Date = Now.AddMilliseconds(300)
        Do While Now < until
            Application.DoEvents()
        Loop
    End Sub

    Private Sub SetRaw(name As String, value As Integer)
        Dim lines As String() = File.ReadAllLines(modulesPath)
        For n As Integer = 0 To lines.Length - 1
            ' Only type-2 lines match, and the trailing space keeps AI_1 from matching a longer
            ' name. With value 4, the line "2 AI_1 2" becomes "2 AI_1 4".
            If lines(n).StartsWith("2 " & name & " ") Then lines(n) = "2 " & name & " " & value
        Next
        File.WriteAllLines(modulesPath, lines)
        Pump()
    End Sub

    Private Function Pages(form As fMain) As TabControl.TabPageCollection
        ' Single fails unless the form holds exactly one TabControl at its top level.
        Return form.Controls.OfType(Of TabControl)().Single().TabPages
    End Function

    'Controles de una fila en el orden en que Load los añade: nombre, valor, raw, barra, min, max, caja
    Private Function Row(form As fMain, name As String) As Control()
        Dim page As TabPage = Pages(form)(0)
        ' Only the first tab is searched, and the row is taken as the seven controls that follow
        ' its name label. If Load stopped adding a row's controls one after another, this would
        ' pick the wrong cells.
        Dim first As Integer = page.Controls.IndexOf(page.Controls.OfType(Of Label)().First(Function(c) c.Text = name))
        Return Enumerable.Range(first, 7).Select(Function(n) page.Controls(n)).ToArray()
    End Function

    'Escribe en la caja de salida de una señal, lanza su evento y lee lo que llegó al driver
    Private Function Send(form As fMain, name As String, text As String, handler As String) As String
        Dim box As Control = Row(form, name)(6)
        box.Text = text
        ' OnValidated and OnLostFocus are protected, so reflection raises the event without moving
        ' focus.
        GetType(Control).GetMethod(handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {EventArgs.Empty})
        ' Single fails if the form wrote no line for the signal or more than one.
        Return File.ReadAllLines(modulesPath).Single(Function(l) l.Split(" "c)(1) = name)
    End Function

    <Fact>
    Public Sub LoadShowsOneTabPerModuleWithARowPerSignal()
        Using form As fMain = Open()
            Dim tabs As TabControl.TabPageCollection = Pages(form)
            Assert.Equal({"A-127.0.0.1", "B-127.0.0.2"}, tabs.Cast(Of TabPage)().Select(Function(p) p.Text))
            Assert.NotEqual(Color.LightPink, tabs(0).BackColor)
            ' B's flag is 0 and its tab turns pink, while A's flag is 1.
            Assert.Equal(Color.LightPink, tabs(1).BackColor)
            For Each name As String In {"DI_1", "DI_2", "AI_1", "AI_2", "DO_1", "PWM_1", "CHP_1", "CHV_1"}
                Assert.Equal(name, Row(form, name)(0).Text)
            Next
            Assert.Equal("CALIBRATE", Row(form, "AI_2")(6).Text)
            Assert.Equal("PWM_1", Row(form, "PWM_1")(6).Name)
            Assert.Contains(tabs(1).Controls.OfType(Of Label)(), Function(c) c.Text = "DI_B")
        End Using
    End Sub

    <Fact>
    Public Sub TimerFollowsAnAnalogInput()
        Using form As fMain = Open()
            Dim cells As Control() = Row(form, "AI_1")
            SetRaw("AI_1", 4)
            ' After raw 4, min stays at the sample's 2 and max rises to 4. After raw 0, min falls
            ' to 0 and max keeps 4.
            Assert.Equal({"4", "4", "2", "4"}, {cells(1).Text, cells(2).Text, cells(4).Text, cells(5).Text})
            Assert.Equal(Color.Red, cells(0).ForeColor)
            SetRaw("AI_1", 0)
            Assert.Equal({"0", "0", "0", "4"}, {cells(1).Text, cells(2).Text, cells(4).Text, cells(5).Text})
            Assert.Equal(Color.Black, cells(0).ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub NumberOutputsReachTheDriverAsWholeNumbers()
        Using form As fMain = Open()
            Assert.Equal("0 DO_1 12", Send(form, "DO_1", "12", "OnValidated"))
            ' Text that is not a whole number, such as 1.5, is expected to arrive as 0.
            Assert.Equal("3 PWM_1 0", Send(form, "PWM_1", "1.5", "OnValidated"))
        End Using
    End Sub

    <Fact>
    Public Sub CharOutputsReachTheDriverAsText()
        Using form As fMain = Open()
            ' Char outputs keep 0 as the third field and append the text as a fourth.
            Assert.Equal("7 CHP_1 0 HELLO", Send(form, "CHP_1", "HELLO", "OnValidated"))
            Assert.Equal("4 CHV_1 0 WORLD", Send(form, "CHV_1", "WORLD", "OnLostFocus"))
        End Using
    End Sub

    <Fact>
    Public Sub CalibrateScalesTheAnalogInput()
        Using form As fMain = Open()
            Dim cells As Control() = Row(form, "AI_1")
            SetRaw("AI_1", 6)
            CType(cells(6), Button).PerformClick()
            SetRaw("AI_1", 4)
            ' The expected 0.5 matches (4 − 2) / (6 − 2), where 6 is the raw value at calibration
            ' and 2 is the row's min.
            Assert.Equal("0.5", cells(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub AboutLinkOpensTheAboutDialog()
        Using form As fMain = Open()
            Dim link As LinkLabel = form.Controls.OfType(Of Panel)().Single().Controls.OfType(Of LinkLabel)().Single()
            ' OnLinkClicked is protected, so it is invoked with the first link to raise
            ' LinkClicked.
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
            ' Single fails if the dialog was not opened, or was opened twice.
            Dim about As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Name = "fAbout")
            Assert.True(about.Visible)
            about.Close()
        End Using
    End Sub

End Class
