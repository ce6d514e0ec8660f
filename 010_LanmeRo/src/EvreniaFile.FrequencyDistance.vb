Option Strict Off
Option Explicit On

Imports System.IO
Imports VB = Microsoft.VisualBasic

Partial Friend Class EvreniaFile

    ''' <summary>
    ''' Turns a frequency label from the import file into a numeric value (lFrequency) and a display
    ''' label (sFrequency). Both results come back through ByRef parameters. The registry is read
    ''' again on every call, so a change to the mode setting takes effect on the next lookup.
    ''' </summary>
    Private Sub GetRangeFrequency(ByVal sFrequencyLookup As String, ByRef lFrequency As Integer, ByRef sFrequency As String)

        Dim rc As Integer
        Dim hKey As Integer
        Dim lType, lDataBufSize As Integer
        Dim sBuffer, sModules As String
        Dim sResult As String = ""

        ' A missing key or value leaves sResult empty, and every label below takes its non-"M" form.
        sResult = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Dorrovel", "Software Mode", "")

        ' Matching is exact and case-sensitive on the label text. So "1.0K" matches but "1K",
        ' "1.0k" or "2.0K" fall through to Case Else. lFrequency is the same in both modes. In "M"
        ' mode sFrequency is that value divided by 1000 with no trailing zeros or "K". For
        ' example, "1.5K" gives 1500 with "1.5", and "20" gives 20 with ".02".
        Select Case sFrequencyLookup
            Case "20"
                lFrequency = 20
                If sResult = "M" Then
                    sFrequency = ".02"
                Else
                    sFrequency = "20"
                End If
            Case "30"
                ' NumberOfColumnInPin is 30, so this case yields 30, the same pattern as the
                ' literal values in the other cases.
                lFrequency = EvreniaFile.NumberOfColumnInPin
                If sResult = "M" Then
                    sFrequency = ".03"
                Else
                    sFrequency = "30"
                End If
            Case "40"
                lFrequency = 40
                If sResult = "M" Then
                    sFrequency = ".04"
                Else
                    sFrequency = "40"
                End If
            Case "50"
                lFrequency = 50
                If sResult = "M" Then
                    sFrequency = ".05"
                Else
                    sFrequency = "50"
                End If
            Case "60"
                lFrequency = 60
                If sResult = "M" Then
                    sFrequency = ".06"
                Else
                    sFrequency = "60"
                End If
            Case "70"
                lFrequency = 70
                If sResult = "M" Then
                    sFrequency = ".07"
                Else
                    sFrequency = "70"
                End If
            Case "80"
                lFrequency = 80
                If sResult = "M" Then
                    sFrequency = ".08"
                Else
                    sFrequency = "80"
                End If
            Case "90"
                lFrequency = 90
                If sResult = "M" Then
                    sFrequency = ".09"
                Else
                    sFrequency = "90"
                End If
            Case "100"
                lFrequency = 100
                If sResult = "M" Then
                    sFrequency = ".1"
                Else
                    sFrequency = "100"
                End If
            Case "110"
                lFrequency = 110
                If sResult = "M" Then
                    sFrequency = ".11"
                Else
                    sFrequency = "110"
                End If
            Case "120"
                lFrequency = 120
                If sResult = "M" Then
                    sFrequency = ".12"
                Else
                    sFrequency = "120"
                End If
            Case "130"
                lFrequency = 130
                If sResult = "M" Then
                    sFrequency = ".13"
                Else
                    sFrequency = "130"
                End If
            Case "140"
                lFrequency = 140
                If sResult = "M" Then
                    sFrequency = ".14"
                Else
                    sFrequency = "140"
                End If
            Case "150"
                lFrequency = 150
                If sResult = "M" Then
                    sFrequency = ".15"
                Else
                    sFrequency = "150"
                End If
            Case "160"
                lFrequency = 160
                If sResult = "M" Then
                    sFrequency = ".16"
                Else
                    sFrequency = "160"
                End If
            Case "170"
                lFrequency = 170
                If sResult = "M" Then
                    sFrequency = ".17"
                Else
                    sFrequency = "170"
                End If
            Case "180"
                lFrequency = 180
                If sResult = "M" Then
                    sFrequency = ".18"
                Else
                    sFrequency = "180"
                End If
            Case "190"
                lFrequency = 190
                If sResult = "M" Then
                    sFrequency = ".19"
                Else
                    sFrequency = "190"
                End If
            Case "200"
                lFrequency = 200
                If sResult = "M" Then
                    sFrequency = ".2"
                Else
                    sFrequency = "200"
                End If
            Case "300"
                lFrequency = 300
                If sResult = "M" Then
                    sFrequency = ".3"
                Else
                    sFrequency = "300"
                End If
            Case "400"
                lFrequency = 400
                If sResult = "M" Then
                    sFrequency = ".4"
                Else
                    sFrequency = "400"
                End If
            Case "500"
                lFrequency = 500
                If sResult = "M" Then
                    sFrequency = ".5"
                Else
                    sFrequency = "500"
                End If
            Case "600"
                lFrequency = 600
                If sResult = "M" Then
                    sFrequency = ".6"
                Else
                    sFrequency = "600"
                End If
            Case "700"
                lFrequency = 700
                If sResult = "M" Then
                    sFrequency = ".7"
                Else
                    sFrequency = "700"
                End If
            Case "800"
                lFrequency = 800
                If sResult = "M" Then
                    sFrequency = ".8"
                Else
                    sFrequency = "800"
                End If
            Case "900"
                lFrequency = 900
                If sResult = "M" Then
                    sFrequency = ".9"
                Else
                    sFrequency = "900"
                End If
            ' From here on, labels with a "K" suffix stand for thousands. Up to "1.9K" the step is
            ' 100; after that the steps are 1000 ("2K" through "5K").
            Case "1.0K"
                lFrequency = 1000
                If sResult = "M" Then
                    sFrequency = "1"
                Else
                    sFrequency = "1.0K"
                End If
            Case "1.1K"
                lFrequency = 1100
                If sResult = "M" Then
                    sFrequency = "1.1"
                Else
                    sFrequency = "1.1K"
                End If
            Case "1.2K"
                lFrequency = 1200
                If sResult = "M" Then
                    sFrequency = "1.2"
                Else
                    sFrequency = "1.2K"
                End If
            Case "1.3K"
                lFrequency = 1300
                If sResult = "M" Then
                    sFrequency = "1.3"
                Else
                    sFrequency = "1.3K"
                End If
            Case "1.4K"
                lFrequency = 1400
                If sResult = "M" Then
                    sFrequency = "1.4"
                Else
                    sFrequency = "1.4K"
                End If
            Case "1.5K"
                lFrequency = 1500
                If sResult = "M" Then
                    sFrequency = "1.5"
                Else
                    sFrequency = "1.5K"
                End If
            Case "1.6K"
                lFrequency = 1600
                If sResult = "M" Then
                    sFrequency = "1.6"
                Else
                    sFrequency = "1.6K"
                End If
            Case "1.7K"
                lFrequency = 1700
                If sResult = "M" Then
                    sFrequency = "1.7"
                Else
                    sFrequency = "1.7K"
                End If
            Case "1.8K"
                lFrequency = 1800
                If sResult = "M" Then
                    sFrequency = "1.8"
                Else
                    sFrequency = "1.8K"
                End If
            Case "1.9K"
                lFrequency = 1900
                If sResult = "M" Then
                    sFrequency = "1.9"
                Else
                    sFrequency = "1.9K"
                End If
            Case "2K"
                lFrequency = 2000
                If sResult = "M" Then
                    sFrequency = "2"
                Else
                    sFrequency = "2K"
                End If
            Case "3K"
                lFrequency = 3000
                If sResult = "M" Then
                    sFrequency = "3"
                Else
                    sFrequency = "3K"
                End If
            Case "4K"
                lFrequency = 4000
                If sResult = "M" Then
                    sFrequency = "4"
                Else
                    sFrequency = "4K"
                End If
            Case "5K"
                lFrequency = 5000
                If sResult = "M" Then
                    sFrequency = "5"
                Else
                    sFrequency = "5K"
                End If
            ' Any label not listed gives a value of 0 and an empty label, including labels that
            ' fall between listed steps such as "210" or "2.5K". Callers can test for 0 to detect
            ' an unsupported label.
            Case Else
                lFrequency = 0
                sFrequency = ""
        End Select

    End Sub

    ''' <summary>
    ''' Returns the straight-line distance of (dPinX, dPinY) from the origin, e.g. (3, 4) gives 5.
    ''' The Return leaves before label E, so the error display runs only if an error is raised. In
    ''' that case the function ends without a Return and yields 0, the Double default.
    ''' </summary>
    Private Function AlignDistance(ByVal dPinX As Double, ByVal dPinY As Double) As Double
        On Error GoTo E
        Return Math.Sqrt(dPinX ^ 2 + dPinY ^ 2)
E:
        DisplayError("LanmeRo", "Evrenia File Align Distance")
    End Function
    ''' <summary>
    ''' Returns the Euclidean distance between the start point and the second point. The differences
    ''' are squared, so swapping the two points gives the same result. For example, start (1, 1) and
    ''' point (4, 5) give differences 3 and 4, squares 9 and 16, and a result of 5. On error it
    ''' shows a message and returns 0.
    ''' </summary>
    Private Function DistancePointToPoint(ByVal dStartPinX As Double, ByVal dStartPinY As Double, ByVal dPinX As Double, ByVal dPinY As Double) As Double

        On Error GoTo E

        Dim dXs, dYs As Double
        Dim dXsq, dYsq As Double

        dXs = dPinX - dStartPinX
        dYs = dPinY - dStartPinY

        dXsq = dXs ^ 2
        dYsq = dYs ^ 2

        Return Math.Sqrt(dXsq + dYsq)

E:
        DisplayError("LanmeRo", "Evrenia File Distance Point To Point")
        Return 0

    End Function
    ''' <summary>
    ''' Splits a line where every field is either a double-quoted value followed by a comma, or
    ''' empty (a bare comma). A first pass counts the fields and a second pass fills them. Fields
    ''' are stored from index 1, so element 0 of the returned array is never assigned. For example,
    ''' "A",,"B" returns 4 elements: (0) unassigned, (1) A, (2) empty, (3) B.
    ''' </summary>
    Public Sub SplitLine(ByRef sLine As String, ByRef saReturnFields() As String)
        On Error GoTo LocalError
        ' The counters are Short, so a position past 32767 overflows and jumps to LocalError.
        Dim i As Short
        Dim p As Short
        Dim q As Short
        Dim sFields() As String
        i = 0
        p = 1
        ' Do...Loop Until runs the body at least once. An empty line therefore reaches the
        ' invalid-character branch in both passes, shows both message boxes, and returns a
        ' one-element array.
        Do
            If Mid(sLine, p, 1) = "," Then
                i = i + 1
                p = p + 1
            ElseIf Mid(sLine, p, 1) = Chr(34) Then
                i = i + 1
                ' The closing quote is the next quote after the opening one, so commas inside
                ' quotes stay in the value. Setting p to q + 2 jumps past the closing quote and
                ' the comma assumed to follow it.
                q = InStr(p + 1, sLine, Chr(34))
                p = q + 2
            Else
                MsgBox("Field Count, Invalid next character", MsgBoxStyle.OkOnly, "Split Line")
                ' Setting p past the end stops the scan at the first character that is neither a
                ' comma nor a quote. Fields already counted are kept, and the rest of the line is
                ' ignored.
                p = sLine.Length + 1
            End If
        Loop Until p > sLine.Length

        ' A final comma has no field after it to start a new count. It is therefore counted here
        ' as one more empty trailing field, so "A", gives two fields.
        If VB.Right(sLine, 1) = Chr(44) Then
            i = i + 1
        End If

        ' i is the highest field index found, so ReDim sFields(i) gives indices 0..i. This matches
        ' the 1-based numbering used in the second pass.
        ReDim sFields(i)
        i = 0
        p = 1
        ' The second pass repeats the first pass's stepping exactly, so it visits the same fields
        ' in the same order and never indexes past i.
        Do
            If Mid(sLine, p, 1) = "," Then
                i = i + 1
                sFields(i) = ""
                p = p + 1
            ElseIf Mid(sLine, p, 1) = Chr(34) Then
                i = i + 1
                q = InStr(p + 1, sLine, Chr(34))
                ' The field text lies between the two quotes: it starts at p + 1 and is q - p - 1
                ' characters long. For example, "AB" at p = 1 has q = 4 and copies 2 characters.
                sFields(i) = Mid(sLine, p + 1, q - p - 1)
                p = q + 2
            Else
                MsgBox("Field Value, Invalid next character", MsgBoxStyle.OkOnly, "Split Line")
                p = sLine.Length + 1
            End If
        Loop Until p > sLine.Length

        ' This mirrors the trailing-comma count above, so the last slot receives an empty string
        ' instead of staying unassigned.
        If VB.Right(sLine, 1) = Chr(44) Then
            i = i + 1
            sFields(i) = ""
        End If

        ' The caller's array is replaced only here, after both passes succeed. If an error is
        ' raised earlier, saReturnFields keeps whatever the caller passed in.
        ReDim saReturnFields(sFields.Length - 1)
        Array.Copy(sFields, saReturnFields, sFields.Length)

        Exit Sub
LocalError:
        DisplayError("LanmeRo", "Evrenia File Split Line")
    End Sub


End Class
