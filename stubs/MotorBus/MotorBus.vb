' MotorBus: a stand-in for the motors on the RS-485 bus (a device: not rebuilt, only simulated).
' It opens the far end of a pty pair (socat) whose near end the program opens as its serial
' port, and answers the frames of shared/protocol.md as a bus of motors would.
'
'   mono MotorBus.exe PTY [WIRE[:LIMIT[:LABEL]] ...]   (no motor: a bus where nothing answers)
'   e.g. mono MotorBus.exe /tmp/motorbus A9CBED:1000:KITCHEN 5634EC:2000
' WIRE is the motor's wire address as 6 hex digits (frame bytes 6-8); the program prints it as
' the per-byte complement reversed (wire A9 CB ED is printed 123456). LIMIT is the travel in
' pulses (default 1000), LABEL the motor label (default 16 spaces).
'
' Semantics chosen (the program does not state them):
' - Framing: length = 255 - byte 1; a frame may come in many writes. A byte 1 that gives a
'   length below 11 or above 40 drops one byte (resync); bytes before a good frame that starts
'   inside a bad one are dropped as garbage; a partial frame left over 300 ms is dropped.
'   Checksum = 16-bit byte sum of all bytes before the last two, high byte first;
'   a frame with a wrong one is logged and ignored (and counted by every motor).
' - Addressing: single frames (bytes 6-8 = own wire address); group frames (bytes 6-8 =
'   FF FF FF, bytes 3-5 = one of the motor's non-empty group entries); the discovery frame
'   BF F4 FF 80 80 80 00 00 00 04 32, which every motor answers, one after another, with an
'   11-byte record 9F F4 FF a1 a2 a3 80 80 80 ck ck. Anything else is logged as for no motor.
' - Only the 13 queries the program reads get a reply, one write of exactly the length it reads,
'   sent at once; queries only when single-addressed (a group query is logged, not answered).
'   Reply filler: [0] request code, [1] ~length, [2] FF (or the diagnostic page), [3..5] own
'   wire address, [6..8] 80 80 80, last two the byte sum.
' - Position counts pulses from the up limit (0, top) to the down limit (= limit, bottom);
'   percent = position*100/limit (0 % top, 100 % bottom). Q3: [9..10] = ~16(position),
'   [11] = 255 - percent (FF top, 9B bottom: "at a limit"), [12] = FE reversed / FF standard,
'   [13] = FE locked / FF unlocked. Reset state: Q3 [9..13] all 00, Q2 limit bytes 00 00.
' - Movements complete at once and clamp to [0, limit]: C34 down -> limit; C35 up -> 0;
'   C36 stop: no change; C37 -> pulse v; C38 -> pct*limit/100; C39 -> IP n if stored, else no
'   move; C40 jog up v*10 ms at 1 pulse per 10 ms -> position - v; C41 -> position + v; C42 up
'   v pulses -> position - v; C43 down v pulses -> position + v; C44 test movement: to the
'   bottom and back, ends at 0; C45 jog -> position + 10. Reversed rotation (C17; C16 undoes it)
'   swaps up and down of every movement (so C44 then ends at the limit). In the reset state
'   these movements are ignored (no limits), the limit-adjust ones below still work.
' - Limit adjust (EE F0), clamped to 0..65534 only: C22 UMS / C24 JU up n pulses, C23 DMS /
'   C25 JD down n; C19 "up limit here": limit = limit - position, position = 0; C20 "down limit
'   here": limit = position; C21: limit = n (position clamped to it). C20/C21 clear the reset
'   flag. C26/C27 nudge the down limit up (limit - step) / down (limit + step), position clamped.
' - C18 wink: counted, no move. C13 factory reset: label, lock, IPs, groups, speeds, ramp,
'   torque, rotation back to defaults, limit 0, reset flag set; wire address and position stay.
'   C14 erases all group entries (FF FF FF), C15 all IPs.
' - IPs: C28/C32 IP n = pos; C29 IP n = pct*limit/100; C30 IP k = k*limit/(count+1) for
'   k = 1..count, others cleared; C31 deletes IP n. Q4 [10..11] = ~16(pos), 00 00 = none.
' - Groups: C2 stores slot ~[9] = [10..12] raw; Q5 echoes them. Label: C1 stores the 16 ~char
'   bytes, Q6 echoes them. Lock: C3/C4 (E9, [9] FE lock / FF unlock, [10] ~priority) and
'   C5/C6 (A4, [9] FF lock / FA unlock, [11] ~priority) store flag and priority; Q7 [9] = FE
'   locked / FF unlocked, [13] = ~priority; Q8 [9] = ~priority when locked, FF unlocked. C33
'   moves (up, down, here, to percent, to IP) and locks with its priority, or (FA) unlocks.
'   A lock is recorded and reported only; it does not hold back movements.
' - Speeds C7 / Q9 ([9] ~fast, [11] ~slow), ramp C8 ([11]) / Q10 ([10]); torque C9-C11 and
'   getT C12 are logged, no reply.
' - Diagnostics (byte 0 4F..49, any of the pages F8/FD/F7; all pages show the same counters):
'   4F frames handled (32-bit), 4E movements (32-bit), 4D checksum errors seen + winks,
'   4C locks + resets, 4B group frames handled, 4A queries answered, 49 current position.
' - The link: the pty is put in raw mode (stty raw -echo); if it reads EOF or fails (the pair
'   went away), the stand-in reopens the path until it is back.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO

Module MotorBus
  Dim Motors As New List(Of Motor)
  Dim BusPath As String
  Dim Bus As FileStream

  Function Main(ByVal args As String()) As Integer
    If args.Length < 1 Then
      Console.Error.WriteLine("usage: mono MotorBus.exe PTY WIRE[:LIMIT[:LABEL]] ...   e.g. /tmp/motorbus A9CBED:1000:KITCHEN 5634EC:2000")
      Return 2
    End If
    BusPath = args(0)
    For i As Integer = 1 To args.Length - 1
      Dim p As String() = args(i).Split(":"c)
      Dim wire(2) As Byte
      Try
        If p(0).Length <> 6 Then Throw New FormatException()
        For k As Integer = 0 To 2
          wire(k) = Convert.ToByte(p(0).Substring(2 * k, 2), 16)
        Next
      Catch ex As Exception
        Console.Error.WriteLine("bad motor address '" & p(0) & "': give 6 hex digits (wire form)")
        Return 2
      End Try
      Dim travel As Integer = 1000
      If p.Length > 1 AndAlso p(1) <> "" Then travel = Math.Max(0, Math.Min(65534, CInt(p(1))))
      Motors.Add(New Motor(wire, travel, If(p.Length > 2, p(2), "")))
      Log("on the bus: " & Motors(Motors.Count - 1).Name() & ", limit " & travel)
    Next

    OpenBus()
    Dim pending As New List(Of Byte)
    Dim chunk(511) As Byte
    Dim last As DateTime = DateTime.Now
    Do
      Dim n As Integer = 0
      Try
        n = Bus.Read(chunk, 0, chunk.Length)
      Catch ex As IOException
        Log("read failed: " & ex.Message)
      End Try
      If n <= 0 Then
        Log("the link is gone (EOF or error); reopening " & BusPath)
        Try : Bus.Close() : Catch : End Try
        pending.Clear()
        Threading.Thread.Sleep(500)
        OpenBus()
        Continue Do
      End If
      If pending.Count > 0 AndAlso (DateTime.Now - last).TotalMilliseconds > 300 Then
        Log("dropped a stale partial frame: " & HexOf(pending.ToArray()))
        pending.Clear()
      End If
      last = DateTime.Now
      For i As Integer = 0 To n - 1
        pending.Add(chunk(i))
      Next
      TakeFrames(pending)
    Loop
  End Function

  ' Opens the pty in raw mode, retrying until the path is there.
  Sub OpenBus()
    Do
      Try
        If Not File.Exists(BusPath) Then Throw New FileNotFoundException("no such file")
        Process.Start(New ProcessStartInfo("stty", "-F " & BusPath & " raw -echo") With {.UseShellExecute = False}).WaitForExit()
        Bus = New FileStream(BusPath, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        Log("listening on " & BusPath)
        Return
      Catch ex As Exception
        Log("cannot open " & BusPath & " (" & ex.Message & "); retrying")
        Threading.Thread.Sleep(1000)
      End Try
    Loop
  End Sub

  Sub TakeFrames(ByVal pending As List(Of Byte))
    Do While pending.Count >= 2
      Dim size As Integer = 255 - pending(1)
      If size < 11 OrElse size > 40 Then
        Log("garbage byte " & pending(0).ToString("X2") & " dropped (byte 1 gives length " & size & ")")
        pending.RemoveAt(0)
        Continue Do
      End If
      If pending.Count < size Then Exit Do
      If Not FrameAt(pending, 0) Then
        ' A bad checksum: if a whole good frame starts inside, the bytes before it were garbage.
        For k As Integer = 1 To size - 1
          If FrameAt(pending, k) Then
            Log("garbage bytes " & HexOf(pending.GetRange(0, k).ToArray()) & " dropped (a good frame follows)")
            pending.RemoveRange(0, k)
            Continue Do
          End If
        Next
      End If
      Dim f As Byte() = pending.GetRange(0, size).ToArray()
      pending.RemoveRange(0, size)
      Handle(f)
    Loop
  End Sub

  ' True when a complete frame with a good length and checksum starts at offset k.
  Function FrameAt(ByVal p As List(Of Byte), ByVal k As Integer) As Boolean
    If p.Count < k + 2 Then Return False
    Dim size As Integer = 255 - p(k + 1)
    If size < 11 OrElse size > 40 OrElse p.Count < k + size Then Return False
    Return Motor.ByteSum(p.GetRange(k, size).ToArray()) = p(k + size - 2) * 256 + p(k + size - 1)
  End Function

  Sub Handle(ByVal f As Byte())
    Dim n As Integer = f.Length
    Dim sum As Integer = Motor.ByteSum(f)
    Dim got As Integer = f(n - 2) * 256 + f(n - 1)
    If sum <> got Then
      Log("<- " & HexOf(f) & "  ignored: checksum " & got.ToString("X4") & ", byte sum is " & sum.ToString("X4"))
      For Each m As Motor In Motors
        m.BadSums += 1
      Next
      Return
    End If
    Log("<- " & HexOf(f))

    If n = 11 AndAlso f(0) = &HBF AndAlso f(6) = 0 AndAlso f(7) = 0 AndAlso f(8) = 0 Then
      For Each m As Motor In Motors
        m.Frames += 1
        Send(m.Record(), m.Name() & ": discovery record")
      Next
      Return
    End If

    Dim toGroup As Boolean = f(6) = &HFF AndAlso f(7) = &HFF AndAlso f(8) = &HFF
    Dim hit As Boolean = False
    For Each m As Motor In Motors
      Dim inGroup As Boolean = toGroup AndAlso m.InGroup(f)
      If Not (m.IsAddressed(f) OrElse inGroup) Then Continue For
      hit = True
      m.Frames += 1
      If inGroup Then m.GroupFrames += 1
      If Motor.ReplyLength(f) > 0 Then
        If inGroup Then
          Log("   " & m.Name() & ": query by group address, not answered")
        Else
          Dim desc As String = ""
          Dim r As Byte() = m.Answer(f, desc)
          Send(r, m.Name() & ": " & desc)
        End If
      Else
        Dim did As String = m.Act(f, inGroup)
        If did Is Nothing Then did = "unknown frame, ignored"
        Log("   " & m.Name() & If(inGroup, " (group " & Motor.Hex3(f, 3) & ")", "") & ": " & did)
      End If
    Next
    If Not hit Then
      Log("   for " & Motor.Hex3(f, 3) & " -> " & Motor.Hex3(f, 6) & ": no motor here, ignored")
    End If
  End Sub

  ' One write per reply, exactly as long as the program reads.
  Sub Send(ByVal r As Byte(), ByVal what As String)
    Try
      Bus.Write(r, 0, r.Length)
      Bus.Flush()
      Log("-> " & HexOf(r) & "  " & what)
    Catch ex As IOException
      Log("-> write failed (" & ex.Message & "): " & what)
    End Try
  End Sub

  Function HexOf(ByVal b As Byte()) As String
    Return BitConverter.ToString(b).Replace("-", " ")
  End Function

  Sub Log(ByVal s As String)
    Console.Error.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") & " " & s)
  End Sub
End Module
