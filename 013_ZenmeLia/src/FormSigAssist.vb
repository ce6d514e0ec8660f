Option Explicit On
Option Strict On

Imports System.Data

''' <summary>
''' Shows one test pin's settings and its scan signatures as fixed-width text in a dialog, and
''' copies the signature lines to the clipboard. The constructor only stores the pin strings, the
''' signature tables and the hardware rows; all formatting happens later, in Load or in the Copy
''' click. Load writes the pin header into txtSigInfo, then builds the scan table in txtScans from
''' CreateSigAssistRowHeader and one CreateSigAssistRow line per row. Copy rebuilds the same lines
''' without either header. Every line passes through CreateSigAssistRow, which needs a range
''' resistance in ohms to work out the peak current.
''' </summary>
Public Class FormSigAssist
    ''' <summary>
    ''' Rows in these tables become the saved-signature and compare-signature lines, in that order,
    ''' after any hardware lines.
    ''' </summary>
    Dim m_dtSignature As DataTable
    Dim m_dtCompareSig As DataTable
    ''' <summary>
    ''' The stored hardware row is printed only when the live hardware row is also present.
    ''' </summary>
    Dim m_HardwareSig As DataRow
    Dim m_HardwareStoredSig As DataRow
    Dim m_SignatureTabNumber As Integer

    ''' <summary>
    ''' Display strings shown as given in the pin header; none of them is parsed.
    ''' </summary>
    Dim m_PinName As String
    Dim m_RangeName As String
    Dim m_Tolerance As String
    Dim m_Area As String
    Dim m_Deviation As String
    Dim m_HardwareDeviation As String
    Dim m_HardwareArea As String

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' The arguments are kept as they are, and nothing is formatted until the form loads, so the
    ''' tables must still hold their rows when Load runs.
    ''' </summary>
    Public Sub New(ByVal sPinName As String, ByVal sRangeName As String, ByVal sTolerance As String, _
                    ByVal sArea As String, ByVal sDeviation As String, ByVal sHardwareArea As String, _
                    ByVal sHardwareDeviation As String, ByVal dtSigData As DataTable, ByVal HardwareSig As DataRow, _
                    ByVal HardwareStoredSig As DataRow, ByVal dtCompareSigData As DataTable, ByVal iSignatureTabNumber As Integer)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_PinName = sPinName
        m_RangeName = sRangeName
        m_Tolerance = sTolerance
        m_Area = sArea
        m_Deviation = sDeviation
        m_HardwareDeviation = sHardwareDeviation
        m_HardwareArea = sHardwareArea

        m_dtSignature = dtSigData
        m_dtCompareSig = dtCompareSigData
        m_HardwareSig = HardwareSig
        m_HardwareStoredSig = HardwareStoredSig
        m_SignatureTabNumber = iSignatureTabNumber
    End Sub

    Private Sub FormSigAssist_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.btnOK.Focus()
        Dim bRes1Col As Boolean
        Dim bRes2Col As Boolean
        Dim dResistance As Double 'number value in ohms
        Dim dr As DataRow
        Dim sRes As String
        Dim sHeader As String
        Dim iRowCount As Integer

        Try
            bRes1Col = False
            bRes2Col = False
            ' The range resistance comes from the first signature row, and from the hardware row
            ' when there are no signature rows.
            If m_dtSignature IsNot Nothing AndAlso m_dtSignature.Rows.Count > 0 Then
                dResistance = ModGlobal.g_ResistanceValue(ConvertToString(m_dtSignature.Rows(0)("Resistance")))
            ElseIf m_HardwareSig IsNot Nothing Then
                dResistance = ModGlobal.g_ResistanceValue(ConvertToString(m_HardwareSig("Resistance"))) 'doesnt need the TW2001 correction
            End If

            'append the header lines to the information textbox
            Me.txtSigInfo.Text = CreateSigAssistHeader()

            'put the column header into the textbox lines variable 
            sHeader = CreateSigAssistRowHeader()
            ' Line order in the scan table is live hardware, stored hardware, signature rows, then
            ' compare rows.
            If m_HardwareSig IsNot Nothing Then
                sHeader &= CreateSigAssistRow(m_HardwareSig, dResistance, True)
                If m_HardwareStoredSig IsNot Nothing Then
                    sHeader &= CreateSigAssistRow(m_HardwareStoredSig, dResistance, True)
                End If
            End If
            If m_dtSignature IsNot Nothing Then
                For iRowCount = 0 To m_dtSignature.Rows.Count - 1
                    dr = m_dtSignature.Rows(iRowCount)
                    'append the signature info to the header 
                    sHeader &= CreateSigAssistRow(dr, dResistance)
                Next
            End If
            ' Compare rows pass bCompareSig so their resistance column is read from "Resistance"
            ' instead of "Resistance_1".
            If m_dtCompareSig IsNot Nothing Then
                For iRowCount = 0 To m_dtCompareSig.Rows.Count - 1
                    dr = m_dtCompareSig.Rows(iRowCount)
                    'append the signature info to the header 
                    sHeader &= CreateSigAssistRow(dr, dResistance, False, True)
                Next
            End If

            'put the header and the scan lines into the right textboxes
            Me.txtScans.Text = sHeader

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Pads each value to a fixed width so the three header lines line up in the Courier New font
    ''' set on the textbox; for example, pin "U12 " is trimmed to "U12" and padded to 13 characters
    ''' before " Deviation:" follows.
    ''' </summary>
    Private Function CreateSigAssistHeader() As String
        Dim sLine As String
        Dim sTemp As String

        sLine = ""
        Try
            sTemp = RTrim(m_PinName)
            sTemp = sTemp.PadRight(13)
            sLine &= "Pin: " & sTemp
            sTemp = m_Deviation
            sTemp = sTemp.PadRight(5)
            sLine &= " Deviation: " & sTemp
            ' The hardware value ends its line, so it is not padded.
            sLine &= " H/W Deviation: " & m_HardwareDeviation

            sLine &= vbNewLine

            sTemp = m_RangeName
            sLine &= "Range: " & sTemp.PadRight(11)
            sTemp = m_Area
            sLine &= " Area: " & sTemp.PadRight(9)
            sTemp = m_HardwareArea
            sLine &= "  H/W Area: " & sTemp

            sLine &= vbNewLine

            sTemp = m_Tolerance
            sLine &= "Tolerance: " & sTemp.PadRight(7)

            sLine &= vbNewLine
            Return sLine
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Reached only after an exception has been shown, so the header box is left empty.
        Return ""
    End Function
    Private Function CreateSigAssistRowHeader() As String
        Dim sLine As String
        Dim sTemp As String

        sLine = ""
        Try
            ' The column titles are spaced to match CreateSigAssistRow, where the first 31
            ' characters hold the label and date and every later field is right-aligned in 10
            ' characters.
            sLine = "Serial #    Scan                     Res.      Cap.     Power       Fbd       Rbd      MaxV      MaxI" & vbNewLine & vbNewLine
            Return sLine
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Turns one signature row into a single fixed-width line that ends with a newline, or returns
    ''' "" for Nothing or after any exception. Every row must have the ScanDateTime, Capacitance,
    ''' Power, ForwardBreakdown, ReverseBreakdown, Voltage, HPeak and VPeak columns, plus
    ''' Resistance_1, or Resistance when bCompareSig is set.
    ''' </summary>
    Private Function CreateSigAssistRow(ByVal dr As DataRow, ByVal dRangeResistance As Double, Optional ByVal bHardwareSig As Boolean = False, Optional ByVal bCompareSig As Boolean = False) As String
        Dim sLine As String
        Dim dCurrent As Double
        Dim dVoltage As Double
        Dim dPower As Double
        Dim dCapacitance As Double
        Dim dResistance As Double
        Dim sTemp As String

        sLine = ""
        Try
            If dr Is Nothing Then
                sLine = ""
            Else
                ' Rows with no SerialNumber column are labelled "Hardware"; a SigMin or SigMax
                ' flag overrides the label with a 10-character literal, and SigMax wins when both
                ' are set.
                sTemp = "Hardware"
                If dr.Table.Columns.Contains("SerialNumber") Then
                    sTemp = ConvertToString(dr("SerialNumber"))
                    If sTemp.Length > 10 Then
                        sTemp = sTemp.Substring(0, 10)
                    End If
                End If
                If dr.Table.Columns.Contains("SigMin") Then
                    If ModGlobal.ConvertToBoolean(dr("SigMin")) Then sTemp = "Min       "
                End If
                If dr.Table.Columns.Contains("SigMax") Then
                    If ModGlobal.ConvertToBoolean(dr("SigMax")) Then sTemp = "Max       "
                End If
                sTemp &= "  "

                sTemp = sTemp & ConvertToString(dr("ScanDateTime"))
                ' Label plus date is cut to 31 characters and then padded to 31, so the numeric
                ' columns always start at the same position.
                If sTemp.Length > 31 Then
                    sTemp = sTemp.Substring(0, 31)
                End If
                sLine &= sTemp.PadRight(31)

                'Resistance 

                If bCompareSig Then
                    dResistance = ModGlobal.ConvertToDouble(dr("Resistance"))
                Else
                    dResistance = ModGlobal.ConvertToDouble(dr("Resistance_1"))
                End If

                ' Scales to ohms, K or M with three decimals; for example 1500 becomes "1.500K",
                ' right-aligned in 10 characters.
                If dResistance < 1000 Then
                    sTemp = Format(dResistance, "0.000")
                ElseIf dResistance < 1000000 Then
                    sTemp = Format(dResistance / 1000, "0.000") & "K"
                Else
                    sTemp = Format(dResistance / 1000000, "0.000") & "M"
                End If
                sLine &= sTemp.PadLeft(10)

                dCapacitance = ModGlobal.ConvertToDouble(dr("Capacitance"))
                ' Picks the largest unit that keeps the value at or above 1; for example 0.0000022
                ' becomes "2.200uF", and anything below 1 nF, including 0, is shown in pF.
                If dCapacitance >= 1 Then
                    sTemp = Format(dCapacitance, "0.000") & "F"
                ElseIf dCapacitance >= 0.001 Then
                    sTemp = Format(dCapacitance * 1000, "0.000") & "mF"
                ElseIf dCapacitance >= 0.000001 Then
                    sTemp = Format(dCapacitance * 1000000, "0.000") & "uF"
                ElseIf dCapacitance >= 0.000000001 Then
                    sTemp = Format(dCapacitance * 1000000000, "0.000") & "nF"
                Else
                    sTemp = Format(dCapacitance * 1000000000000, "0.000") & "pF"
                End If
                sLine &= sTemp.PadLeft(10)

                dPower = ModGlobal.ConvertToDouble(dr("Power"))
                ' Same unit scheme as capacitance, with nW as the lowest unit, so 0 prints as
                ' "0.000nW".
                If dPower >= 1 Then
                    sTemp = Format(dPower, "0.000") & "W"
                ElseIf dPower >= 0.001 Then
                    sTemp = Format(dPower * 1000, "0.000") & "mW"
                ElseIf dPower >= 0.000001 Then
                    sTemp = Format(dPower * 1000000, "0.000") & "uW"
                Else
                    sTemp = Format(dPower * 1000000000, "0.000") & "nW"
                End If
                sLine &= sTemp.PadLeft(10)

                sTemp = ConvertToString(dr("ForwardBreakdown")) & "V"
                ' Cut to 9 characters and padded to 10 so at least one space always separates it
                ' from the previous column.
                If sTemp.Length > 9 Then
                    sTemp = sTemp.Substring(0, 9)
                End If
                sLine &= sTemp.PadLeft(10)

                sTemp = ConvertToString(dr("ReverseBreakdown")) & "V"
                If sTemp.Length > 9 Then
                    sTemp = sTemp.Substring(0, 9)
                End If
                sLine &= sTemp.PadLeft(10)

                ' Peak voltage is the row's Voltage scaled by HPeak as a percentage; for example
                ' Voltage "5" and HPeak 80 give 5 * 80 / 100 = 4.000V.
                dVoltage = ModGlobal.StringToDouble(ConvertToString(dr("Voltage"))) * ConvertToDouble(dr("HPeak")) / 100
                sTemp = Format(dVoltage, "0.000") & "V"
                If sTemp.Length > 9 Then
                    sTemp = sTemp.Substring(0, 9)
                End If
                sLine &= sTemp.PadLeft(10)

                ' Peak current is Voltage over the range resistance, scaled by VPeak as a
                ' percentage; for example 5 V over 1200 ohms with VPeak 50 gives 0.0041667 * 0.5 =
                ' 0.00208 A, shown as "2.083mA".
                dCurrent = StringToDouble(ConvertToString(dr("Voltage"))) / dRangeResistance
                dCurrent = dCurrent * (ConvertToDouble(dr("VPeak")) / 100)

                If dCurrent >= 1 Then
                    sTemp = Format(dCurrent, "0.000") & "A"
                ElseIf dCurrent >= 0.001 Then
                    sTemp = Format(dCurrent * 1000, "0.000") & "mA"
                ElseIf dCurrent >= 0.000001 Then
                    sTemp = Format(dCurrent * 1000000, "0.000") & "uA"
                Else
                    sTemp = Format(dCurrent * 1000000000, "0.000") & "nA"
                End If
                sLine &= sTemp.PadLeft(10) & vbNewLine

            End If
            Return sLine
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Builds the same scan lines as Load, but without the pin header or the column titles, and
    ''' puts them on the clipboard as plain text.
    ''' </summary>
    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        Dim bRes1Col As Boolean
        Dim bRes2Col As Boolean
        Dim dResistance As Double 'number value in ohms
        Dim dr As DataRow
        Dim sRes As String
        Dim sMessage As String
        Dim sTemp As String
        Dim sRangeTemp As String
        Dim dRange As Double
        Dim iRowCount As Integer

        Try
            bRes1Col = False
            bRes2Col = False
            If m_dtSignature IsNot Nothing AndAlso m_dtSignature.Rows.Count > 0 Then
                    sRes = ConvertToString(m_dtSignature.Rows(0)("Resistance"))
                    ' The named ranges map to fixed ohm values, so "Med1" gives 1200; any other
                    ' text is read as a number of ohms, with a trailing K multiplying by 1000, so
                    ' "4.7K" gives 4.7 * 1000 = 4700.
                    Select Case sRes
                        Case "Low"
                            dResistance = 54#
                        Case "Med1"
                            dResistance = 1200.0#
                        Case "Med2"
                            dResistance = 27000.0#
                        Case "High"
                            dResistance = 74000.0#
                        Case Else
                            sRangeTemp = ConvertToString(m_dtSignature.Rows(0)("Resistance"))
                            If InStr(sRangeTemp, "K") > 0 Then
                                dRange = ModGlobal.StringToDouble(sRangeTemp.Substring(0, sRangeTemp.Length - 1))
                                dResistance = dRange * 1000 'convert to ohms
                            Else
                                ' Plain numeric text is taken as whole ohms, so any fraction is
                                ' not kept.
                                dResistance = ConvertToInteger(m_dtSignature.Rows(0)("Resistance"))
                            End If
                    End Select
            ElseIf m_HardwareSig IsNot Nothing Then
                dResistance = ModGlobal.g_ResistanceValue(ConvertToString(m_HardwareSig("Resistance")))
            End If

            sMessage = ""

            ' The range resistance comes from the signature rows, or from the hardware row when
            ' there are no signature rows.
            If m_HardwareSig IsNot Nothing Then
                sMessage &= CreateSigAssistRow(m_HardwareSig, dResistance, True)
                If m_HardwareStoredSig IsNot Nothing Then
                    sMessage &= CreateSigAssistRow(m_HardwareStoredSig, dResistance, True)
                End If
            End If
            If m_dtSignature IsNot Nothing Then
                For iRowCount = 0 To m_dtSignature.Rows.Count - 1
                    dr = m_dtSignature.Rows(iRowCount)

                    'append the signature info to the header 
                    sMessage &= CreateSigAssistRow(dr, dResistance)
                Next
            End If
            If m_dtCompareSig IsNot Nothing Then
                For iRowCount = 0 To m_dtCompareSig.Rows.Count - 1
                    dr = m_dtCompareSig.Rows(iRowCount)
                    'append the signature info to the header 
                    sMessage &= CreateSigAssistRow(dr, dResistance, False, True)
                Next
            End If

            ' An empty string is still passed when no rows exist; any clipboard failure is
            ' reported through DisplayException.
            Clipboard.SetDataObject(sMessage)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
   
End Class
