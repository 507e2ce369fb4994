' Drives one temperature-and-humidity sensor device through a CAO engine. Connect adds a
' controller to the engine's first workspace and turns both I/O outputs and the heater off. The
' three Boolean fields remember those output states, so each toggle button sends the opposite of
' the stored value. A timer polls readings while measuring is on. Any device command needs the
' controller, so the buttons for them are enabled only between Connect and Disconnect, and closing
' the form removes the controller if it is still present.
Option Strict Off
Option Explicit On
Imports CAOLib
Public Class Form1
    Inherits System.Windows.Forms.Form

    Dim m_caoEng As CaoEngine
    Dim m_caoCtrl As CaoController

    ''' <summary>
    ''' These flags are never read back from the device, so they match it only while every change
    ''' goes through this form; Connect and Disconnect reset them to False with the same commands
    ''' they send.
    ''' </summary>
    Dim m_bLED1 As Boolean
    Dim m_bLED2 As Boolean
    Dim m_bHeater As Boolean

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Errors are ignored here so that a failed removal still lets the engine reference be
        ' released while the form closes.
        On Error Resume Next

        If Not m_caoCtrl Is Nothing Then
            m_caoEng.Workspaces.Item(0).Controllers.Remove(m_caoCtrl.Index)
            m_caoCtrl = Nothing
        End If

        m_caoEng = Nothing

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandller

        m_caoEng = New CaoEngine
        cmdMeasure.Text = "Start"
        Timer1.Enabled = False
        cmdConnect.Enabled = True
        cmdDisconnect.Enabled = False
        cmdMeasure.Enabled = False
        cmdLED1.Enabled = False
        cmdLED2.Enabled = False
        cmdHeater.Enabled = False
        Exit Sub

ErrHandller:
        MsgBox(Hex(Err.Number) & ":" & Err.Description)

    End Sub


    Private Sub cmdConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConnect.Click
        On Error GoTo ErrHandller

        ' The option string is "Num=" plus the text box, so typing 2 gives "Num=2". If any later
        ' step fails, the handler removes this controller, leaving Connect enabled for another
        ' try.
        m_caoCtrl = m_caoEng.Workspaces.Item(0).AddController("USBRH", "CaoProv.StrawberryLinux.USBRH", "", "Num=" & txtNum.Text)

        ' Element 0 picks the output and element 1 its value: {0,1} turns the first LED on, {1,0}
        ' turns the second off.
        Dim aryIO(1) As Integer
        m_bLED1 = False
        m_bLED2 = False
        aryIO(0) = 0
        aryIO(1) = 0
        m_caoCtrl.Execute("ControlIO", aryIO)

        aryIO(0) = 1
        m_caoCtrl.Execute("ControlIO", aryIO)

        m_bHeater = False
        cmdHeater.Text = "Heater On"
        m_caoCtrl.Execute("SetHeater", 0)

        cmdConnect.Enabled = False
        cmdDisconnect.Enabled = True
        cmdMeasure.Enabled = True
        cmdLED1.Enabled = True
        cmdLED2.Enabled = True
        cmdHeater.Enabled = True
        Exit Sub

ErrHandller:
        MsgBox(Hex(Err.Number) & ":" & Err.Description)
        If Not m_caoCtrl Is Nothing Then
            m_caoEng.Workspaces.Item(0).Controllers.Remove(m_caoCtrl.Index)
            m_caoCtrl = Nothing
        End If

    End Sub

    Private Sub cmdDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisconnect.Click
        On Error GoTo ErrHandller

        cmdMeasure.Text = "Start"
        ' The timer stops first, so no tick can send a read to a controller that is being removed.
        Timer1.Enabled = False

        Dim aryIO(1) As Integer
        m_bLED1 = False
        m_bLED2 = False
        aryIO(0) = 0
        aryIO(1) = 0
        m_caoCtrl.Execute("ControlIO", aryIO)

        aryIO(0) = 1
        m_caoCtrl.Execute("ControlIO", aryIO)

        m_bHeater = False
        cmdHeater.Text = "Heater On"
        m_caoCtrl.Execute("SetHeater", 0)

        ' The controller is removed by its Index from the workspace's Controllers collection, the
        ' same way as on close.
        m_caoEng.Workspaces.Item(0).Controllers.Remove(m_caoCtrl.Index)
        m_caoCtrl = Nothing

        cmdConnect.Enabled = True
        cmdDisconnect.Enabled = False
        cmdMeasure.Enabled = False
        cmdLED1.Enabled = False
        cmdLED2.Enabled = False
        cmdHeater.Enabled = False
        Exit Sub

ErrHandller:
        MsgBox(Hex(Err.Number) & ":" & Err.Description)
        ' Each failure is shown, and Disconnect goes on, so an unplugged sensor is still removed.
        Resume Next

    End Sub

    Private Sub cmdLED1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLED1.Click
        On Error GoTo ErrHandller
        Dim aryIO(1) As Integer

        aryIO(0) = 0

        ' The stored flag picks the value to send: after Connect it is False, so the first click
        ' sends {0,1} and sets it True.
        If m_bLED1 = True Then
            aryIO(1) = 0
            m_bLED1 = False
        Else
            aryIO(1) = 1
            m_bLED1 = True
        End If
        m_caoCtrl.Execute("ControlIO", aryIO)

        Exit Sub
ErrHandller:
        MsgBox(Hex(Err.Number) & ":" & Err.Description)

    End Sub

    Private Sub cmdLED2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLED2.Click
        On Error GoTo ErrHandller
        Dim aryIO(1) As Integer

        aryIO(0) = 1
        If m_bLED2 = True Then
            aryIO(1) = 0
            m_bLED2 = False

        Else
            aryIO(1) = 1
            m_bLED2 = True
        End If

        m_caoCtrl.Execute("ControlIO", aryIO)

        Exit Sub
ErrHandller:
        MsgBox(Hex(Err.Number) & ":" & Err.Description)

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error GoTo ErrHandller
        Dim varTmp As Object

        ' The result is late-bound, which Option Strict Off allows, and holds the temperature at
        ' index 0 and the humidity at index 1.
        varTmp = m_caoCtrl.Execute("GetTempHumidTrue")
        txtTemperature.Text = varTmp(0).ToString
        txtHumidity.Text = varTmp(1).ToString

        Exit Sub
ErrHandller:
        ' Measuring stops before the box is shown, so a failing read is reported once.
        Timer1.Enabled = False
        cmdMeasure.Text = "Start"
        MsgBox(Hex(Err.Number) & ":" & Err.Description)
    End Sub

    Private Sub cmdMeasure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMeasure.Click
        ' The timer's Enabled property is the measuring state itself, and the button text names
        ' the next action.
        If Timer1.Enabled Then
            Timer1.Enabled = False
            cmdMeasure.Text = "Start"
        Else
            Timer1.Enabled = True
            cmdMeasure.Text = "Stop"
        End If
    End Sub

    Private Sub cmdHeater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHeater.Click
        On Error GoTo ErrHandller
        Dim lState As Integer

        ' lState is 1 for on and 0 for off. The caption shows what the next click will do.
        If m_bHeater = True Then
            m_bHeater = False
            lState = 0
            cmdHeater.Text = "Heater On"
        Else
            m_bHeater = True
            lState = 1
            cmdHeater.Text = "Heater OFF"
        End If
        m_caoCtrl.Execute("SetHeater", lState)

        Exit Sub

ErrHandller:
        MsgBox(Hex(Err.Number) & ":" & Err.Description)

    End Sub
End Class
