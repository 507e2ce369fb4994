' Stand-in for the CAO engine (CAOLib, a Windows COM server), its provider
' CaoProv.StrawberryLinux.USBRH and the USBRH sensor, with only the members that Form1 calls.
' Sensor n is attached when the text file USBRH<n>.txt stands in the working folder. It holds
' Key=Value lines: Temp and Humid, the sensor's raw readings, read at each GetTempHumidTrue,
' and LED1, LED2 and Heater (0 or 1), written there when they are switched.
Public Class CaoEngine
    Public ReadOnly Property Workspaces As New CaoWorkspaces
End Class

Public Class CaoWorkspaces
    Private ReadOnly m_items() As CaoWorkspace = {New CaoWorkspace}

    Public Function Item(ByVal index As Object) As CaoWorkspace
        Return m_items(CInt(index))
    End Function
End Class

Public Class CaoWorkspace
    Friend Const E_INVALIDARG As Integer = &H80070057

    Public ReadOnly Property Controllers As New CaoControllers

    Public Function AddController(ByVal name As String, ByVal provider As String, ByVal machine As String, ByVal options As String) As CaoController
        Dim num As Integer
        If Not options.StartsWith("Num=") OrElse Not Integer.TryParse(options.Substring(4), num) Then
            Throw New COMException("The option """ & options & """ names no sensor number.", E_INVALIDARG)
        End If
        Dim fileName As String = Path.GetFullPath("USBRH" & num & ".txt")
        If Not File.Exists(fileName) Then
            Throw New COMException("No USBRH sensor " & num & " is attached.", E_INVALIDARG)
        End If
        Return Controllers.Add(fileName)
    End Function
End Class

Public Class CaoControllers
    Private ReadOnly m_items As New List(Of CaoController)
    Private m_nextIndex As Integer

    Friend Function Add(ByVal path As String) As CaoController
        Dim ctrl As New CaoController(m_nextIndex, path)
        m_nextIndex += 1
        m_items.Add(ctrl)
        Return ctrl
    End Function

    Public Sub Remove(ByVal index As Object)
        Dim ctrl As CaoController = m_items.Find(Function(c) c.Index = CInt(index))
        If ctrl Is Nothing Then
            Throw New COMException("No controller has the index " & index & ".", CaoWorkspace.E_INVALIDARG)
        End If
        m_items.Remove(ctrl)
        ctrl.m_path = Nothing
    End Sub
End Class

Public Class CaoController
    Public ReadOnly Property Index As Integer
    ' The sensor's file; Nothing once the controller is removed.
    Friend m_path As String

    Friend Sub New(ByVal index As Integer, ByVal path As String)
        Me.Index = index
        m_path = path
    End Sub

    Public Function Execute(ByVal command As String, Optional ByVal param As Object = Nothing) As Object
        If m_path Is Nothing Then
            Throw New COMException("The controller has been removed.", CaoWorkspace.E_INVALIDARG)
        End If
        Select Case command
            Case "ControlIO"
                WriteValue({"LED1", "LED2"}(CInt(param(0))), CInt(param(1)))
            Case "SetHeater"
                WriteValue("Heater", CInt(param))
            Case "GetTempHumidTrue"
                Dim values As Dictionary(Of String, String) = ReadValues()
                Dim sot As Double = Double.Parse(values("Temp"), CultureInfo.InvariantCulture)
                Dim sorh As Double = Double.Parse(values("Humid"), CultureInfo.InvariantCulture)
                ' Sensirion SHT1x data sheet: temperature, linear and temperature-compensated humidity.
                Dim temp As Double = -40.1 + 0.01 * sot
                Dim rhLinear As Double = -2.0468 + 0.0367 * sorh - 0.0000015955 * sorh ^ 2
                Return New Double() {temp, (temp - 25) * (0.01 + 0.00008 * sorh) + rhLinear}
            Case Else
                Throw New COMException("Unknown command """ & command & """.", CaoWorkspace.E_INVALIDARG)
        End Select
        Return Nothing
    End Function

    Private Function ReadValues() As Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String)
        For Each line As String In File.ReadAllLines(m_path)
            Dim pos As Integer = line.IndexOf("="c)
            If pos > 0 Then values(line.Substring(0, pos).Trim()) = line.Substring(pos + 1).Trim()
        Next
        Return values
    End Function

    Private Sub WriteValue(ByVal key As String, ByVal value As Integer)
        Dim values As Dictionary(Of String, String) = ReadValues()
        values(key) = value.ToString()
        File.WriteAllLines(m_path, values.Select(Function(kv) kv.Key & "=" & kv.Value))
    End Sub
End Class
