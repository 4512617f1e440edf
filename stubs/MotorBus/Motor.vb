' Stand-in for one motor on the RS-485 bus (a device: not rebuilt, only simulated).
' It keeps the state of shared/protocol.md section 3, carries out the commands C1-C45 on it
' and computes the replies to the queries Q1-Q13 from it. The semantics it chose are listed
' at the top of MotorBus.vb.
Option Strict Off
Option Explicit On

Imports System.Text

''' <summary>
''' Keeps one simulated motor's settings and counters in memory: Act decodes command frames and
''' changes that state, and Answer builds query replies from it. Unlike a physical motor, which
''' takes time to travel, every movement here sets Position in one step. A Q3 status query sent
''' right after a move therefore already reports the end position.
''' </summary>
Public Class Motor
  Public Addr(2) As Byte          ' wire address t1 t2 t3 (frame bytes 6-8)
  Public Label(15) As Byte        ' the 16 label bytes as sent (~char)
  Public Locked As Boolean
  Public Priority As Integer
  Public IPs(15) As Integer       ' intermediate positions 1..16 in pulses, -1 = empty
  Public Groups(15)() As Byte     ' 16 group addresses, 3 raw bytes each, FF FF FF = empty
  Public Limit As Integer         ' down limit in pulses (the up limit is 0)
  Public Position As Integer      ' pulses from the up limit
  Public Fast, Slow, Ramp As Integer
  Public Torque As String
  Public Reversed As Boolean      ' rotation reversed (C17), standard (C16)
  Public ResetState As Boolean    ' factory reset done, no down limit set since
  ' counters for the diagnostic pages
  Public Frames, Moves As Long
  Public BadSums, Winks, Locks, Resets, GroupFrames, Queries As Long

  Public Sub New(ByVal wire As Byte(), ByVal travel As Integer, ByVal text As String)
    Addr = wire
    Defaults()
    Limit = travel
    If text <> "" Then SetLabel(text)
  End Sub

  ' Everything a factory reset (C13) puts back; the wire address stays.
  Public Sub Defaults()
    SetLabel("")
    Locked = False
    Priority = 0
    For i As Integer = 0 To 15
      IPs(i) = -1
      Groups(i) = New Byte() {&HFF, &HFF, &HFF}
    Next
    Fast = 20
    Slow = 10
    Ramp = 10
    Torque = "off"
    Reversed = False
  End Sub

  Public Sub SetLabel(ByVal text As String)
    text = text.PadRight(16).Substring(0, 16)
    For i As Integer = 0 To 15
      Label(i) = 255 - (AscW(text(i)) And 255)
    Next
  End Sub

  Public Function LabelText() As String
    Dim s As New StringBuilder()
    For i As Integer = 0 To 15
      s.Append(ChrW(255 - Label(i)))
    Next
    Return s.ToString().TrimEnd()
  End Function

  ' Printed form: each wire byte complemented, in reverse order (wire A9 CB ED = 123456).
  Public Function Printed() As String
    Return (255 - Addr(2)).ToString("X2") & (255 - Addr(1)).ToString("X2") & (255 - Addr(0)).ToString("X2")
  End Function

  Public Function Name() As String
    Return "motor " & Printed() & " (wire " & Hex3(Addr, 0) & If(LabelText() <> "", ", " & LabelText(), "") & ")"
  End Function

  Public Shared Function Hex3(ByVal b As Byte(), ByVal i As Integer) As String
    Return b(i).ToString("X2") & b(i + 1).ToString("X2") & b(i + 2).ToString("X2")
  End Function

  Public Function IsAddressed(ByVal f As Byte()) As Boolean
    Return f(6) = Addr(0) AndAlso f(7) = Addr(1) AndAlso f(8) = Addr(2)
  End Function

  ' A group frame is for this motor when bytes 3-5 equal one of its non-empty group entries.
  Public Function InGroup(ByVal f As Byte()) As Boolean
    For Each g As Byte() In Groups
      If Not (g(0) = &HFF AndAlso g(1) = &HFF AndAlso g(2) = &HFF) AndAlso
         g(0) = f(3) AndAlso g(1) = f(4) AndAlso g(2) = f(5) Then Return True
    Next
    Return False
  End Function

  ' ~16(v) as the program encodes it: 65535 - v, low byte first.
  Public Shared Function Get16(ByVal f As Byte(), ByVal i As Integer) As Integer
    Return 65535 - (f(i) + 256 * f(i + 1))
  End Function

  Shared Sub Put16(ByVal r As Byte(), ByVal i As Integer, ByVal v As Long)
    Dim w As Long = 65535 - (v Mod 65536)
    r(i) = CByte(w And 255)
    r(i + 1) = CByte(w >> 8)
  End Sub

  Shared Sub Put32(ByVal r As Byte(), ByVal i As Integer, ByVal v As Long)
    Dim w As Long = 4294967295L - (v Mod 4294967296L)
    For k As Integer = 0 To 3
      r(i + k) = CByte((w >> (8 * k)) And 255)
    Next
  End Sub

  ' The queries whose reply the program reads, and the length it reads (0 = not a query).
  Public Shared Function ReplyLength(ByVal f As Byte()) As Integer
    If f.Length = 11 AndAlso f(2) = &HFF Then
      Select Case f(0)
        Case &HDE, &HD9, &HD6 : Return 15
        Case &HF3 : Return 16
        Case &HBA : Return 27
        Case &HB4 : Return 12
        Case &HDC : Return 14
      End Select
    End If
    If f.Length = 12 AndAlso f(2) = &HFF AndAlso (f(0) = &HDA OrElse f(0) = &HBE) Then Return 15
    If f.Length = 11 AndAlso f(0) >= &H49 AndAlso f(0) <= &H4F AndAlso
       (f(2) = &HF8 OrElse f(2) = &HFD OrElse f(2) = &HF7) Then
      Return If(f(0) >= &H4C, 15, 13)
    End If
    Return 0
  End Function

  ' A reply laid out like the requests: [0] code, [1] ~length, [2] FF (or the diagnostic page),
  ' [3..5] own wire address, [6..8] the console 80 80 80, data, then the byte sum, high byte first.
  Function NewReply(ByVal code As Byte, ByVal n As Integer, ByVal page As Byte) As Byte()
    Dim r(n - 1) As Byte
    r(0) = code
    r(1) = CByte(255 - n)
    r(2) = page
    r(3) = Addr(0) : r(4) = Addr(1) : r(5) = Addr(2)
    r(6) = &H80 : r(7) = &H80 : r(8) = &H80
    For i As Integer = 9 To n - 3
      r(i) = &HFF
    Next
    Return r
  End Function

  ' The checksum: the 16-bit sum of every byte before the last two.
  Public Shared Function ByteSum(ByVal r As Byte()) As Integer
    Dim sum As Integer = 0
    For i As Integer = 0 To r.Length - 3
      sum += r(i)
    Next
    Return sum And &HFFFF
  End Function

  Shared Sub Seal(ByVal r As Byte())
    Dim sum As Integer = ByteSum(r)
    r(r.Length - 2) = CByte((sum >> 8) And 255)
    r(r.Length - 1) = CByte(sum And 255)
  End Sub

  ' Discovery record: [0] = 9F, own wire address at [3..5].
  Public Function Record() As Byte()
    Dim r As Byte() = NewReply(&H9F, 11, &HFF)
    r(1) = &HF4
    Seal(r)
    Return r
  End Function

  Function Percent() As Integer
    If Limit <= 0 Then Return 0
    Return Math.Max(0, Math.Min(100, CInt(CLng(Position) * 100 \ Limit)))
  End Function

  ' The reply to query f, computed from the state; desc says what it reports.
  Public Function Answer(ByVal f As Byte(), ByRef desc As String) As Byte()
    Dim r As Byte() = NewReply(f(0), ReplyLength(f), f(2))
    Dim k As Integer
    Queries += 1
    Select Case f(0)
      Case &HDE
        If ResetState Then
          r(9) = 0 : r(10) = 0 : r(11) = 0 : r(12) = 0
          desc = "Q2 limit: reset, no limits (00 00)"
        Else
          Put16(r, 9, 0)
          Put16(r, 11, Limit)
          desc = "Q2 limit " & Limit
        End If
      Case &HF3
        If ResetState Then
          For i As Integer = 9 To 13 : r(i) = 0 : Next
          desc = "Q3 status: reset (00 00 00 00 00)"
        Else
          Put16(r, 9, Position)
          r(11) = CByte(255 - Percent())
          r(12) = CByte(If(Reversed, &HFE, &HFF))
          r(13) = CByte(If(Locked, &HFE, &HFF))
          desc = "Q3 position " & Position & " = " & Percent() & " %"
        End If
      Case &HDA
        k = 255 - f(9)
        r(9) = f(9)
        If k >= 1 AndAlso k <= 16 AndAlso IPs(k - 1) >= 0 Then
          Put16(r, 10, IPs(k - 1))
          desc = "Q4 IP " & k & " = " & IPs(k - 1)
        Else
          r(10) = 0 : r(11) = 0
          desc = "Q4 IP " & k & " = none"
        End If
      Case &HBE
        k = 255 - f(9)
        r(9) = f(9)
        If k >= 0 AndAlso k <= 15 Then
          r(10) = Groups(k)(0) : r(11) = Groups(k)(1) : r(12) = Groups(k)(2)
        End If
        desc = "Q5 group slot " & k & " = " & Hex3(r, 10)
      Case &HBA
        Array.Copy(Label, 0, r, 9, 16)
        desc = "Q6 label '" & LabelText() & "'"
      Case &HD9
        r(9) = CByte(If(Locked, &HFE, &HFF))
        desc = "Q7 " & If(Locked, "locked", "unlocked") & ", priority " & Priority
      Case &HB4
        r(9) = CByte(If(Locked, 255 - Priority, &HFF))
        desc = "Q8 " & If(Locked, "locked, priority " & Priority, "unlocked")
      Case &HDC
        r(9) = CByte(255 - Fast) : r(10) = CByte(255 - Fast) : r(11) = CByte(255 - Slow)
        desc = "Q9 speeds fast " & Fast & " slow " & Slow
      Case &HD6
        r(9) = &HFD : r(10) = CByte(255 - Ramp)
        desc = "Q10 ramp " & Ramp
      Case &H4F
        Put32(r, 9, Frames) : desc = "diagnostic 4F frames handled " & Frames
      Case &H4E
        Put32(r, 9, Moves) : desc = "diagnostic 4E movements " & Moves
      Case &H4D
        Put16(r, 9, BadSums) : Put16(r, 11, Winks)
        desc = "diagnostic 4D checksum errors " & BadSums & ", winks " & Winks
      Case &H4C
        Put16(r, 9, Locks) : Put16(r, 11, Resets)
        desc = "diagnostic 4C locks " & Locks & ", resets " & Resets
      Case &H4B
        Put16(r, 9, GroupFrames) : desc = "diagnostic 4B group frames " & GroupFrames
      Case &H4A
        Put16(r, 9, Queries) : desc = "diagnostic 4A queries answered " & Queries
      Case &H49
        Put16(r, 9, Position) : desc = "diagnostic 49 position " & Position
    End Select
    Seal(r)
    If f(0) = &HD9 Then r(13) = CByte(255 - Priority) ' read at [13] of the 15 bytes (protocol.md 5.3)
    Return r
  End Function

  ' +1 when a movement "down" really goes down (towards the limit), -1 when reversed.
  Function Dir(ByVal down As Boolean) As Integer
    Return If(down Xor Reversed, 1, -1)
  End Function

  ' Ordinary movements complete at once, clamped to [0, limit].
  Function MoveTo(ByVal target As Integer, ByVal what As String) As String
    If ResetState Then Return what & ": ignored, the motor is reset (no limits)"
    Dim old As Integer = Position
    Position = Math.Max(0, Math.Min(Limit, target))
    Moves += 1
    Return what & ": position " & old & " -> " & Position
  End Function

  ' Limit-adjust movements are not held by the limit (only by 0..65534).
  Function FreeMove(ByVal delta As Integer, ByVal what As String) As String
    Dim old As Integer = Position
    Position = Math.Max(0, Math.Min(65534, Position + delta))
    Moves += 1
    Return what & ": position " & old & " -> " & Position
  End Function

  Function SetLimit(ByVal v As Integer, ByVal what As String) As String
    Limit = Math.Max(0, Math.Min(65534, v))
    Position = Math.Min(Position, Limit)
    Return what & ": limit " & Limit & ", position " & Position
  End Function

  Function LockBy(ByVal lockIt As Boolean, ByVal prio As Integer, ByVal what As String) As String
    Locked = lockIt
    Priority = prio
    If lockIt Then Locks += 1
    Return what & ": " & If(lockIt, "locked", "unlocked") & ", priority " & prio
  End Function

  ' Carries out a command (not a query); returns what it did for the log.
  Public Function Act(ByVal f As Byte(), ByVal group As Boolean) As String
    Dim n As Integer = f.Length
    Dim a As Integer = f(Math.Min(9, n - 3))
    Dim b As Integer = f(Math.Min(10, n - 3))
    Dim k As Integer
    Select Case True
      Case f(0) = &HAA AndAlso n = 27
        Array.Copy(f, 9, Label, 0, 16)
        Return "C1 label set '" & LabelText() & "'"
      Case f(0) = &HAE AndAlso n = 15
        k = 255 - a
        If k > 15 Then Return "C2 group slot " & k & ": no such slot, ignored"
        Groups(k) = New Byte() {f(10), f(11), f(12)}
        Return "C2 group slot " & k & " = " & Hex3(f, 10)
      Case f(0) = &HE9 AndAlso n = 13 AndAlso (a = &HFE OrElse a = &HFF)
        Return LockBy(a = &HFE, 255 - b, If(a = &HFE, "C3", "C4"))
      Case f(0) = &HA4 AndAlso n = 14 AndAlso (a = &HFF OrElse a = &HFA)
        Return LockBy(a = &HFF, 255 - f(11), If(a = &HFF, "C5", "C6"))
      Case f(0) = &HEC AndAlso n = 14
        Fast = 255 - a : Slow = 255 - f(11)
        Return "C7 speeds fast " & Fast & " slow " & Slow
      Case f(0) = &HE6 AndAlso n = 14
        Ramp = 255 - f(11)
        Return "C8 ramp " & Ramp
      Case f(0) = &HE5 AndAlso n = 13
        If a = &HFD AndAlso b = &HFF Then
          Torque = "low"
        ElseIf a = &HFD AndAlso b = &HFE Then
          Torque = "high"
        ElseIf a = &HFE AndAlso b = &HFF Then
          Torque = "off"
        Else
          Return "E5 torque with unknown data, ignored"
        End If
        Return "C9-C11 torque mode " & Torque
      Case f(0) = &HD5 AndAlso n = 11
        Return "C12 getT: torque mode is " & Torque & " (no reply: the program reads none)"
      Case f(0) = &HE0 AndAlso n = 12 AndAlso a = &HFF
        Defaults()
        Limit = 0
        ResetState = True
        Resets += 1
        Return "C13 factory reset: defaults, limits gone, position " & Position
      Case f(0) = &HE0 AndAlso n = 12 AndAlso a = &HFE
        For i As Integer = 0 To 15 : Groups(i) = New Byte() {&HFF, &HFF, &HFF} : Next
        Return "C14 all group entries erased"
      Case f(0) = &HE0 AndAlso n = 12 AndAlso a = &HEA
        For i As Integer = 0 To 15 : IPs(i) = -1 : Next
        Return "C15 all IPs erased"
      Case f(0) = &HED AndAlso n = 12 AndAlso (a = &HFF OrElse a = &HFE)
        Reversed = (a = &HFE)
        Return If(Reversed, "C17 rotation reversed", "C16 rotation standard")
      Case f(0) = &HFA AndAlso n = 11
        Winks += 1
        Return "C18 wink (no move), winks " & Winks
      Case f(0) = &HEE AndAlso n = 15
        Dim v As Integer = Get16(f, 11)
        If a = &HFE AndAlso b = &HFE Then
          Limit = Math.Max(0, Limit - Position)
          Position = 0
          Return "C19 up limit set here: limit " & Limit & ", position 0"
        ElseIf a = &HFE AndAlso b = &HFF Then
          ResetState = False
          Return SetLimit(Position, "C20 down limit set here")
        ElseIf a = &HFD AndAlso b = &HFF Then
          ResetState = False
          Return SetLimit(v, "C21 down limit set by count " & v)
        ElseIf (a = &HFB OrElse a = &HFA) AndAlso (b = &HFE OrElse b = &HFF) Then
          Dim nm As String = If(a = &HFB, If(b = &HFE, "C22 UMS up ", "C23 DMS down "), If(b = &HFE, "C24 JU up ", "C25 JD down "))
          Return FreeMove(Dir(b = &HFF) * v, nm & v)
        End If
        Return "EE with unknown data, ignored"
      Case f(0) = &HFE AndAlso n = 14 AndAlso (a = &HFE OrElse a = &HFF)
        Return SetLimit(Limit + If(a = &HFE, -(255 - b), 255 - b), If(a = &HFE, "C26 nudge limit up ", "C27 nudge limit down ") & (255 - b))
      Case f(0) = &HEA AndAlso n = 15
        k = 255 - b
        If a = &HFB Then
          Dim count As Integer = Math.Max(1, Math.Min(16, Get16(f, 11)))
          For i As Integer = 0 To 15
            IPs(i) = If(i < count, CInt(CLng(i + 1) * Limit \ (count + 1)), -1)
          Next
          Return "C30 " & count & " IPs spaced evenly over " & Limit
        End If
        If k < 1 OrElse k > 16 Then Return "EA for IP " & k & ": no such IP, ignored"
        Select Case a
          Case &HFE, &HFD
            Dim p As Integer = Get16(f, 11)
            IPs(k - 1) = If(p = 65535, -1, p)
            Return If(a = &HFE, "C28", "C32") & " IP " & k & " = " & p
          Case &HFC
            IPs(k - 1) = CInt(CLng(255 - f(11)) * Limit \ 100)
            Return "C29 IP " & k & " = " & (255 - f(11)) & " % = " & IPs(k - 1)
          Case &HFF
            IPs(k - 1) = -1
            Return "C31 IP " & k & " deleted"
        End Select
        Return "EA with unknown data, ignored"
      Case f(0) = &HF9 AndAlso n = 16
        Dim prio As Integer = 255 - f(12)
        Dim moved As String
        Select Case a
          Case &HFA : Return LockBy(False, prio, "C33 unlock")
          Case &HFE : moved = MoveTo(If(Dir(False) > 0, Limit, 0), "C33 up")
          Case &HFD : moved = MoveTo(If(Dir(True) > 0, Limit, 0), "C33 down")
          Case &HFF : moved = "C33 here: position " & Position
          Case &HF8 : moved = MoveTo(CInt(CLng(255 - b) * Limit \ 100), "C33 to " & (255 - b) & " %")
          Case &HFB
            k = 255 - b
            If k >= 1 AndAlso k <= 16 AndAlso IPs(k - 1) >= 0 Then
              moved = MoveTo(IPs(k - 1), "C33 to IP " & k)
            Else
              moved = "C33 to IP " & k & ": not stored, no move"
            End If
          Case Else : Return "C33 with no option (" & a.ToString("X2") & "), ignored"
        End Select
        Return LockBy(True, prio, moved & ", then")
      Case f(0) = &HFD AndAlso n = 12
        Return MoveTo(If(Dir(True) > 0, Limit, 0), "C34 down")
      Case f(0) = &HFC AndAlso n = 15
        Select Case a
          Case &HFE : Return MoveTo(If(Dir(False) > 0, Limit, 0), "C35 up")
          Case &HFF : Return "C36 stop: position stays " & Position
          Case &HFC : Return MoveTo(Get16(f, 10), "C37 to pulse " & Get16(f, 10))
          Case &HFB : Return MoveTo(CInt(CLng(255 - b) * Limit \ 100), "C38 to " & (255 - b) & " %")
          Case &HFD
            k = 255 - b
            If k >= 1 AndAlso k <= 16 AndAlso IPs(k - 1) >= 0 Then Return MoveTo(IPs(k - 1), "C39 to IP " & k)
            Return "C39 to IP " & k & ": not stored, no move"
        End Select
        Return "FC with unknown data, ignored"
      Case f(0) = &HFB AndAlso n = 15
        Dim v As Integer = 255 - b
        Select Case a
          Case &HFA : Return MoveTo(Position + Dir(False) * v, "C40 jog up " & v & " x 10 ms")
          Case &HFB : Return MoveTo(Position + Dir(True) * v, "C41 jog down " & v & " x 10 ms")
          Case &HFC : Return MoveTo(Position + Dir(False) * v, "C42 up " & v & " pulses")
          Case &HFD : Return MoveTo(Position + Dir(True) * v, "C43 down " & v & " pulses")
          Case &HFE : Return MoveTo(If(Reversed, Limit, 0), "C44 test movement (down and back)")
          Case &HFF : Return MoveTo(Position + Dir(True) * 10, "C45 jog")
        End Select
        Return "FB with unknown data, ignored"
    End Select
    Return Nothing
  End Function
End Class
