' The test rig: the motor-bus stand-in on a socat pty pair, as start.sh brings it up; the form as
' the start creates it; and the means to pump its messages and answer its modal boxes.
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Class Rig
    Implements IDisposable

    Private Shared ReadOnly Root As String = FindRoot(AppDomain.CurrentDomain.BaseDirectory)
    Private Shared count As Integer
    Private ReadOnly socat As Process
    Private ReadOnly bus As Process
    Private ReadOnly busLog As New Text.StringBuilder
    Private ReadOnly answers As New Queue(Of String)
    Private WithEvents answerer As New System.Windows.Forms.Timer With {.Interval = 150}
    Public ReadOnly Port As String
    Public ReadOnly Prompts As New List(Of String)
    Public Form As DalreNo.frmHOME

    ''' <summary>Starts the bus with the motors given as the stand-in takes them (ADDR[:LIMIT[:LABEL]]).</summary>
    Public Sub New(ParamArray motors() As String)
        count += 1
        Port = "/dev/ttyUSB" & (Process.GetCurrentProcess().Id Mod 10000) & count
        Dim far As String = Path.Combine(Path.GetTempPath(), "motorbus-" & Process.GetCurrentProcess().Id & "-" & count)
        socat = Launch("socat", "pty,raw,echo=0,link=" & Port & " pty,raw,echo=0,link=" & far, Nothing)
        Assert.True(Until(Function() File.Exists(Port) AndAlso File.Exists(far), 5000), "socat made no pty pair")
        bus = Launch("mono", Quote(Path.Combine(Root, "stubs/MotorBus/bin/Debug/net48/MotorBus.exe")) & " " & far & " " & String.Join(" ", motors), busLog)
        Assert.True(Until(Function() BusText.Contains("listening on"), 10000), "the stand-in did not open its pty" & vbLf & BusText)
    End Sub

    ''' <summary>Creates and shows frmHOME; with connect, picks the rig's port and presses Connect.</summary>
    Public Function Show(Optional connect As Boolean = True) As DalreNo.frmHOME
        Form = New DalreNo.frmHOME()
        Form.Show()
        Pump(300)
        answerer.Start()
        If connect Then
            Form.portsCB.SelectedIndex = Form.portsCB.Items.IndexOf(Port)
            Form.cmdCONNECT.PerformClick()
            Assert.Equal("COM Port Open", Form.lblCD.Text)
        End If
        Return Form
    End Function

    ''' <summary>Types a motor's printed address and chooses Single, as a user does.</summary>
    Public Sub SelectSingle(printed As String)
        Form.txtBOTH.Text = printed
        Form.optSingle.PerformClick()
        Assert.True(Until(Function() Form.txtPulseCount(0).Text <> "", 5000), "no position read")
    End Sub

    ''' <summary>Types a group address and chooses Group.</summary>
    Public Sub SelectGroup(group As String)
        Form.txtBOTH.Text = group
        Form.optGroup.PerformClick()
        Assert.True(Form.optGroup.Checked)
    End Sub

    ''' <summary>Queues the answer to the next modal box: the caption of the button to press,
    ''' after "text|" for what to type into an input box first.</summary>
    Public Sub Answer(reply As String)
        answers.Enqueue(reply)
    End Sub

    Private Sub answerer_Tick(sender As Object, e As EventArgs) Handles answerer.Tick
        For Each box As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
            If box Is Form OrElse Not box.Modal OrElse answers.Count = 0 Then Continue For
            Dim parts() As String = answers.Dequeue().Split("|"c)
            ' Mono's message box paints its text (no Label): take it from the box's own field.
            Dim textField As Reflection.FieldInfo = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If textField IsNot Nothing Then Prompts.Add(CStr(textField.GetValue(box)))
            For Each c As Control In box.Controls
                If TypeOf c Is Label Then Prompts.Add(c.Text)
                If TypeOf c Is TextBox AndAlso parts.Length > 1 Then c.Text = parts(0)
            Next
            For Each c As Control In box.Controls
                If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = parts(parts.Length - 1) Then CType(c, Button).PerformClick()
            Next
        Next
    End Sub

    ''' <summary>Clicks a button and pumps messages until the program's timers have settled.</summary>
    Public Sub Click(button As Button, Optional settleMs As Integer = 600)
        button.PerformClick()
        Pump(settleMs)
    End Sub

    ''' <summary>What the stand-in logged so far.</summary>
    Public ReadOnly Property BusText As String
        Get
            SyncLock busLog
                Return busLog.ToString()
            End SyncLock
        End Get
    End Property

    Public Shared Sub Pump(ms As Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Thread.Sleep(5)
        Loop While sw.ElapsedMilliseconds < ms
    End Sub

    Public Shared Function Until(cond As Func(Of Boolean), ms As Integer) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            If cond() Then Return True
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While sw.ElapsedMilliseconds < ms
        Return cond()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Stop()
        If Form IsNot Nothing AndAlso Not Form.IsDisposed Then Form.Close()
        If Not bus.HasExited Then bus.Kill()
        bus.WaitForExit(2000)
        ' Terminated (not killed), socat removes its links.
        Process.Start("kill", socat.Id.ToString()).WaitForExit()
        socat.WaitForExit(2000)
    End Sub

    Private Shared Function Launch(file As String, args As String, log As Text.StringBuilder) As Process
        Dim p As Process = Process.Start(New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardError = log IsNot Nothing})
        If log IsNot Nothing Then
            AddHandler p.ErrorDataReceived, Sub(s, e)
                                                SyncLock log
                                                    log.AppendLine(e.Data)
                                                End SyncLock
                                            End Sub
            p.BeginErrorReadLine()
        End If
        Return p
    End Function

    Private Shared Function Quote(s As String) As String
        Return """" & s & """"
    End Function

    Private Shared Function FindRoot(dir As String) As String
        Do Until File.Exists(Path.Combine(dir, "src", "DalreNo.vbproj"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return dir
    End Function
End Class
