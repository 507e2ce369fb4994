' The jobs of ../shared/JOBS.md, through Form1 as the program shows it, against sensor files
' in a folder of the test's own. All tests stay in this one class: Windows Forms under Mono
' wants them one at a time.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' The comma list that EnabledButtons returns once a sensor is connected: every button but
    ''' cmdConnect, in the order EnabledButtons checks them.
    ''' </summary>
    Private Const Connected As String = "cmdDisconnect,cmdMeasure,cmdLED1,cmdLED2,cmdHeater"
    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so each test gets its own random
    ''' folder and its own sensor files, which Dispose deletes.
    ''' </summary>
    Private ReadOnly m_folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly m_form As New Form1

    Public Sub New()
        Directory.CreateDirectory(m_folder)
        ' AddController resolves "USBRH<n>.txt" against the current directory through
        ' Path.GetFullPath, so the form finds the sensor files only in this folder.
        Environment.CurrentDirectory = m_folder
        m_form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_form.Dispose()
        ' The folder is left before it is deleted, because Windows will not delete a process's
        ' current directory.
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(m_folder, True)
    End Sub

    Private Function SensorFile(Optional ByVal num As Integer = 0) As String
        Return Path.Combine(m_folder, "USBRH" & num & ".txt")
    End Function

    ''' <summary>
    ''' All three outputs get the same value. The default raw temperature of 6500 gives -40.1 + 0.01
    ''' * 6500 = 24.9 °C.
    ''' </summary>
    Private Sub WriteSensor(ByVal num As Integer, ByVal outputs As Integer, Optional ByVal temp As Integer = 6500)
        File.WriteAllLines(SensorFile(num), {"Temp=" & temp, "Humid=1500", "LED1=" & outputs, "LED2=" & outputs, "Heater=" & outputs})
    End Sub

    Private Function Outputs(Optional ByVal num As Integer = 0) As String
        ' Skips the first two lines, Temp and Humid, so the result reads like "LED1=1 LED2=0
        ' Heater=0". This relies on WriteValue keeping the file's key order.
        Return String.Join(" ", File.ReadAllLines(SensorFile(num)).Skip(2))
    End Function

    Private Sub Click(ByVal name As String)
        CType(m_form.Controls(name), Button).PerformClick()
    End Sub

    Private Function EnabledButtons() As String
        ' Names come out in the order of this array, so the starting state is exactly
        ' "cmdConnect".
        Return String.Join(",", From name In {"cmdConnect", "cmdDisconnect", "cmdMeasure", "cmdLED1", "cmdLED2", "cmdHeater"} Where m_form.Controls(name).Enabled)
    End Function

    Private Function Field(ByVal name As String) As Object
        Return GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m_form)
    End Function

    Private Function Connect() As CaoController
        ' txtNum is left as the form starts it, so Connect expects that text to select sensor 0.
        ' It returns the form's controller so tests can check later that it was removed.
        WriteSensor(0, 0)
        Click("cmdConnect")
        Return Field("m_caoCtrl")
    End Function

    ' Pumps the window's events until the condition holds or the time is up.
    Private Shared Function WaitFor(ByVal condition As Func(Of Boolean), ByVal seconds As Double) As Boolean
        ' Form1's timer ticks only while messages are pumped. The last check counts a condition
        ' that becomes true just at the deadline.
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    ' Runs the action while a timer closes each message box that opens; returns how many it closed.
    Private Function BoxesClosedDuring(ByVal action As Action) As Integer
        Dim shown As Integer
        ' While the action runs, either a message box's own loop or WaitFor pumps messages, so
        ' this timer ticks every 200 ms. Any open form other than m_form counts as a box. ToList
        ' takes a snapshot because closing a form changes OpenForms.
        Using closer As New Timer With {.Interval = 200, .Enabled = True}
            AddHandler closer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot m_form).ToList()
                        shown += 1
                        box.Close()
                    Next
                End Sub
            action()
        End Using
        Return shown
    End Function

    <Fact>
    Public Sub StartEnablesOnlyConnect()
        Assert.Equal("cmdConnect", EnabledButtons())
        Assert.Equal("Start", m_form.Controls("cmdMeasure").Text)
    End Sub

    <Fact>
    Public Sub ConnectForcesTheOutputsOffAndEnablesTheOtherButtons()
        WriteSensor(3, 1)
        m_form.Controls("txtNum").Text = "3"
        Click("cmdConnect")
        ' The sensor starts with every output on, so this shows that connecting writes all three
        ' to 0.
        Assert.Equal("LED1=0 LED2=0 Heater=0", Outputs(3))
        Assert.Equal(Connected, EnabledButtons())
    End Sub

    <Fact>
    Public Sub ConnectToAMissingSensorShowsTheErrorAndCanBeTriedAgain()
        m_form.Controls("txtNum").Text = "5"
        ' Sensor 5 has no file, so AddController throws and one box appears. The retry must then
        ' succeed, so a failed connect has to leave the form as it started.
        Assert.Equal(1, BoxesClosedDuring(Sub() Click("cmdConnect")))
        Assert.Equal("cmdConnect", EnabledButtons())
        WriteSensor(5, 0)
        Click("cmdConnect")
        Assert.Equal(Connected, EnabledButtons())
    End Sub

    <Theory>
    <InlineData("cmdLED1", "LED1=1 LED2=0 Heater=0")>
    <InlineData("cmdLED2", "LED1=0 LED2=1 Heater=0")>
    Public Sub LEDSwitchesOnAndOff(ByVal button As String, ByVal switchedOn As String)
        Connect()
        Click(button)
        ' Each click toggles one output. The second click must bring it back to 0.
        Assert.Equal(switchedOn, Outputs())
        Click(button)
        Assert.Equal("LED1=0 LED2=0 Heater=0", Outputs())
    End Sub

    <Fact>
    Public Sub HeaterSwitchesOnAndOffAndItsButtonNamesTheNextAction()
        Connect()
        Click("cmdHeater")
        Assert.Equal("LED1=0 LED2=0 Heater=1", Outputs())
        Assert.Equal("Heater OFF", m_form.Controls("cmdHeater").Text)
        Click("cmdHeater")
        Assert.Equal("LED1=0 LED2=0 Heater=0", Outputs())
        Assert.Equal("Heater On", m_form.Controls("cmdHeater").Text)
    End Sub

    <Fact>
    Public Sub MeasureShowsTheConvertedReadingsUntilStopped()
        Connect()
        Dim temperature As Func(Of Double) = Function() CDbl(m_form.Controls("txtTemperature").Text)
        Click("cmdMeasure")
        Assert.Equal("Stop", m_form.Controls("cmdMeasure").Text)
        ' Readings come only on timer ticks, so the test waits up to 3 s for the first one.
        Assert.True(WaitFor(Function() m_form.Controls("txtHumidity").Text <> "", 3))
        ' Raw 6500 and 1500 are 24.9 °C and 49.400325 % by the SHT1x data sheet.
        Assert.Equal(24.9, temperature(), 6)
        Assert.Equal(49.400325, CDbl(m_form.Controls("txtHumidity").Text), 6)
        WriteSensor(0, 0, 7000)
        ' Raw 7000 gives -40.1 + 70 = 29.9 °C. This shows that each tick reads the file again.
        Assert.True(WaitFor(Function() Math.Abs(temperature() - 29.9) < 0.000001, 3))
        Click("cmdMeasure")
        Assert.Equal("Start", m_form.Controls("cmdMeasure").Text)
        WriteSensor(0, 0, 7500)
        ' After Stop, raw 7500 would show 34.9. Seeing 29.9 hold for 1.5 s shows that the timer no
        ' longer reads.
        Assert.False(WaitFor(Function() Math.Abs(temperature() - 29.9) > 0.000001, 1.5))
    End Sub

    <Fact>
    Public Sub MeasureStopsAndShowsOneErrorWhenTheSensorStopsAnswering()
        Connect()
        Click("cmdMeasure")
        File.Delete(SensorFile())
        ' The next read fails on the missing file. Exactly one box in 2.5 s means the form stops
        ' its timer at the first failure instead of showing a box on every tick.
        Assert.Equal(1, BoxesClosedDuring(Sub() WaitFor(Function() False, 2.5)))
        Assert.False(Field("_Timer1").Enabled)
        Assert.Equal("Start", m_form.Controls("cmdMeasure").Text)
    End Sub

    <Fact>
    Public Sub DisconnectSwitchesAllOffAndRemovesTheController()
        Dim ctrl As CaoController = Connect()
        Click("cmdLED1")
        Click("cmdLED2")
        Click("cmdHeater")
        Click("cmdMeasure")
        Click("cmdDisconnect")
        Assert.Equal("LED1=0 LED2=0 Heater=0", Outputs())
        Assert.False(Field("_Timer1").Enabled)
        Assert.Equal("Start", m_form.Controls("cmdMeasure").Text)
        Assert.Equal("cmdConnect", EnabledButtons())
        ' Remove sets m_path to Nothing, so Execute throws only when the form has really removed
        ' this controller.
        Assert.Throws(Of COMException)(Function() ctrl.Execute("SetHeater", 0))
        Click("cmdConnect")
        Assert.Equal(Connected, EnabledButtons())
    End Sub

    <Fact>
    Public Sub DisconnectRemovesTheControllerOfAnUnpluggedSensor()
        Dim ctrl As CaoController = Connect()
        File.Delete(SensorFile())
        ' With the file gone, each attempt to switch an output off fails in ReadValues. The number
        ' of boxes depends on how many writes fail, but removal must still happen.
        Assert.NotEqual(0, BoxesClosedDuring(Sub() Click("cmdDisconnect")))
        Assert.Equal("cmdConnect", EnabledButtons())
        Assert.Throws(Of COMException)(Function() ctrl.Execute("SetHeater", 0))
    End Sub

    <Fact>
    Public Sub ClosingTheWindowRemovesTheController()
        Dim ctrl As CaoController = Connect()
        ' Closing the window alone must remove the controller. The same exception shows it.
        m_form.Close()
        Assert.Throws(Of COMException)(Function() ctrl.Execute("SetHeater", 0))
    End Sub
End Class
