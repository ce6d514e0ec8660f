Option Explicit On
Option Strict On
Imports HWVDBDatabase
Imports System.Data.OleDb
Imports TaltaRio
Imports HWVDBConvert
Imports DorrovelAppDLL

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region "Prober Declarations"

#End Region

#Region "Prober Functions"

#Region "Get Prober and General Tab Functions"

    ''' <summary>
    ''' Sends the loaded delta to the prober, so GetRegDeltaOffsetForOffsetTab, and on the one-pin
    ''' path GetRegOffsetForOffsetTab, must run first. Any exception is reported rather than raised.
    ''' </summary>
    Private Sub SetOffsetDeltas()
        Try
            If (g_Prober Is Nothing) = False Then
                If IsTwoPin() = True Then
                    ' On two-pin the raw delta goes straight through with the last two arguments
                    ' at 0, and its Z is also given as the minimum second-head Y travel.
                    g_Prober.SetOffetDeltas(m_XYZOffsetDelta.XOffset, m_XYZOffsetDelta.YOffset, m_XYZOffsetDelta.ZOffset, 0, 0)
                    g_Prober.SetMinimumY2TravelMicrons(m_XYZOffsetDelta.ZOffset)
                Else
                    If m_XYZOffsetDelta.XOffset <> 0 Then   ' Ignore the clear everything command from Run Test - Display Deltas
                        ' Worked example: delta X 450000, Y -50000, first-head offset X 30480, Y
                        ' 2540, second-head offset X 1000, Y 500 gives arguments 419520, -52540,
                        ' delta Z, 418520, -52040. The second head's X is subtracted while its Y
                        ' is added.
                        g_Prober.SetOffetDeltas(m_XYZOffsetDelta.XOffset - m_XYZOffset.XOffset, _
                            m_XYZOffsetDelta.YOffset - m_XYZOffset.YOffset, _
                            m_XYZOffsetDelta.ZOffset, _
                            m_XYZOffsetDelta.XOffset - m_XYZOffset.XOffset - m_XYZOffset2.XOffset, _
                            m_XYZOffsetDelta.YOffset - m_XYZOffset.YOffset + m_XYZOffset2.YOffset)
                    End If
                End If
            End If
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the stored tab-separated "X, Y, Z" offsets for a slot into the head fields and shows
    ''' them. Two-pin reads both heads; otherwise iCamera 0 reads the first head and any other value
    ''' reads the second. Defaults are built with Z 0, so a slot with nothing stored comes back as
    ''' the default X and Y with Z 0.
    ''' </summary>
    Private Sub GetRegOffsetForOffsetTab(ByVal sSlot As String, Optional ByVal iCamera As Integer = 0)
        Dim xOffsetDefault As Double, yOffsetDefault As Double
        ' Looked up once and used as the key group for every read below; if the lookup fails this
        ' is Nothing.
        Dim strProberType As String = GetProberType()
        Dim sValues As String
        Dim sDefaultValue As String
        Dim sTemp() As String

        Try
            If IsTwoPin() = True Then
                If (g_Prober Is Nothing) = True Then
                    ' Fixed fallbacks when no prober object exists; on this two-pin branch they
                    ' are assigned but nothing is read or displayed.
                    xOffsetDefault = 67050
                    yOffsetDefault = 62834
                Else
                    xOffsetDefault = g_Prober.GetXOffsetDefault()
                    yOffsetDefault = g_Prober.GetYOffsetDefault()
                    sDefaultValue = DoubleToString(xOffsetDefault) _
                        + CTAB + DoubleToString(yOffsetDefault) _
                        + CTAB + DoubleToString(0)
                    ' The first head uses the plain slot key, and the second head the same key
                    ' with "2" appended.
                    sValues = GetRegKey(sSlot, sDefaultValue, strProberType)
                    sTemp = Split(sValues, CTAB)
                    m_XYZOffset.XOffset = ConvertToDouble(sTemp(0))
                    m_XYZOffset.YOffset = ConvertToDouble(sTemp(1))
                    ' A stored value with fewer than three tab-separated fields makes this index
                    ' raise, and the Catch reports it with X and Y already assigned.
                    m_XYZOffset.ZOffset = ConvertToDouble(sTemp(2))

                    xOffsetDefault = g_Prober.GetXOffsetDefault2()
                    yOffsetDefault = g_Prober.GetYOffsetDefault2()
                    sDefaultValue = DoubleToString(xOffsetDefault) _
                        + CTAB + DoubleToString(yOffsetDefault) _
                        + CTAB + DoubleToString(0)
                    sValues = GetRegKey(sSlot & "2", sDefaultValue, strProberType)
                    sTemp = Split(sValues, CTAB)
                    m_XYZOffset2.XOffset = ConvertToDouble(sTemp(0))
                    m_XYZOffset2.YOffset = ConvertToDouble(sTemp(1))
                    m_XYZOffset2.ZOffset = ConvertToDouble(sTemp(2))

                    ' Both heads' X and Y go to the display together, but only the first head's Z
                    ' is shown.
                    DisplayXYOffsets(m_XYZOffset.XOffset, _
                            m_XYZOffset.YOffset, _
                            m_XYZOffset2.XOffset, _
                            m_XYZOffset2.YOffset)
                    DisplayZOffset(m_XYZOffset.ZOffset)
                    ' Compares against the prober default again, not against the value passed to
                    ' GetRegKey, so a stored X equal to the default leaves m_HaveOffset unchanged.
                    If m_XYZOffset.XOffset <> g_Prober.GetXOffsetDefault() Then m_HaveOffset = True
                End If
            Else
                ' The one-pin path shows one head at a time, and the other two display slots are
                ' filled with 0.
                If iCamera = 0 Then
                    If (g_Prober Is Nothing) = True Then
                        xOffsetDefault = 30480
                        yOffsetDefault = 2540
                    Else
                        xOffsetDefault = g_Prober.GetXOffsetDefault
                        yOffsetDefault = g_Prober.GetYOffsetDefault
                    End If
                    ' Each of external units 1 to 4 that reports initialized is given the
                    ' defaults, in that order; whatever xOffsetDefault and yOffsetDefault hold
                    ' afterwards becomes the default written into the key's fallback string.
                    If (g_External Is Nothing) = False Then
                        If g_External.GetInit(1) = True Then
                            g_External.GetProberOffset(1, xOffsetDefault, yOffsetDefault)   '1-pin
                        End If
                        If g_External.GetInit(2) = True Then
                            g_External.GetProberOffset(2, xOffsetDefault, yOffsetDefault)
                        End If
                        If g_External.GetInit(3) = True Then
                            g_External.GetProberOffset(3, xOffsetDefault, yOffsetDefault)
                        End If   '1-pin
                        If g_External.GetInit(4) = True Then
                            g_External.GetProberOffset(4, xOffsetDefault, yOffsetDefault)
                        End If
                    End If

                    sDefaultValue = DoubleToString(xOffsetDefault) _
                    + CTAB + DoubleToString(yOffsetDefault) _
                    + CTAB + DoubleToString(0)
                    sValues = GetRegKey(sSlot, sDefaultValue, strProberType)
                    sTemp = Split(sValues, CTAB)
                    m_XYZOffset.XOffset = ConvertToDouble(sTemp(0))
                    m_XYZOffset.YOffset = ConvertToDouble(sTemp(1))
                    m_XYZOffset.ZOffset = ConvertToDouble(sTemp(2))

                    DisplayXYOffsets(m_XYZOffset.XOffset, _
                                     m_XYZOffset.YOffset, _
                                     0, _
                                     0)
                    DisplayZOffset(m_XYZOffset.ZOffset)
                Else
                    If (g_Prober Is Nothing) = True Then
                        xOffsetDefault = 30480
                        yOffsetDefault = 2540
                    Else
                        xOffsetDefault = g_Prober.GetXOffsetDefault2
                        yOffsetDefault = g_Prober.GetYOffsetDefault2
                    End If

                    sDefaultValue = DoubleToString(xOffsetDefault) _
                    + CTAB + DoubleToString(yOffsetDefault) _
                    + CTAB + DoubleToString(0)
                    sValues = GetRegKey(sSlot & "2", sDefaultValue, strProberType)
                    sTemp = Split(sValues, CTAB)
                    m_XYZOffset2.XOffset = ConvertToDouble(sTemp(0))
                    m_XYZOffset2.YOffset = ConvertToDouble(sTemp(1))
                    m_XYZOffset2.ZOffset = ConvertToDouble(sTemp(2))

                    DisplayXYOffsets(m_XYZOffset2.XOffset, _
                                     m_XYZOffset2.YOffset, _
                                     0, _
                                     0)
                    DisplayZOffset(m_XYZOffset2.ZOffset)
                End If
            End If
            sTemp = Nothing
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the slot's delta offset (key suffix "Delta") and, on two-pin, eight positional
    ''' offsets, then shows the delta. Defaults come from the prober, or from fixed values when none
    ''' exists. Run it before SetOffsetDeltas so the delta fields hold the stored values.
    ''' </summary>
    Private Sub GetRegDeltaOffsetForOffsetTab(ByVal sSlot As String)
        Dim xOffsetDefault As Double, yOffsetDefault As Double, zOffsetDefault As Double
        Dim strProberType As String = GetProberType()
        Dim sValues As String
        Dim sDefaultValue As String
        Dim sTemp() As String

        Try
            If (g_Prober Is Nothing) = True Then
                xOffsetDefault = 450000
                yOffsetDefault = -50000
                zOffsetDefault = 0
            Else
                ' The three defaults are filled by the prober call, and all three go into the
                ' fallback string, so unlike the head offsets the default Z need not be 0.
                g_Prober.GetOffetDeltaDefaults(xOffsetDefault, yOffsetDefault, zOffsetDefault)
            End If

            sDefaultValue = DoubleToString(xOffsetDefault) _
                + CTAB + DoubleToString(yOffsetDefault) _
                + CTAB + DoubleToString(zOffsetDefault)
            sValues = GetRegKey(sSlot & "Delta", sDefaultValue, strProberType)
            sTemp = Split(sValues, CTAB)
            m_XYZOffsetDelta.XOffset = ConvertToDouble(sTemp(0))
            m_XYZOffsetDelta.YOffset = ConvertToDouble(sTemp(1))
            m_XYZOffsetDelta.ZOffset = ConvertToDouble(sTemp(2))

            If IsTwoPin() = True Then
                ' Read with an empty default, so an absent key does not split into three fields
                ' and takes the zeroing branch below.
                sTemp = Split(GetRegKey(sSlot & "P10", "", strProberType), CTAB)
                ' Any value that does not split into exactly three fields zeroes this offset and
                ' clears m_HaveOffset, so one missing position among the eight leaves the flag
                ' False regardless of the others.
                If (sTemp Is Nothing) = True Or (sTemp.Length = 3) = False Then
                    m_P10Offset.XOffset = 0
                    m_P10Offset.YOffset = 0
                    m_P10Offset.ZOffset = 0

                    m_HaveOffset = False
                Else
                    m_P10Offset.XOffset = ConvertToDouble(sTemp(0))
                    m_P10Offset.YOffset = ConvertToDouble(sTemp(1))
                    m_P10Offset.ZOffset = ConvertToDouble(sTemp(2))
                End If

                sTemp = Split(GetRegKey(sSlot & "P190", "", strProberType), CTAB)
                If (sTemp Is Nothing) = True Or (sTemp.Length = 3) = False Then
                    m_P190Offset.XOffset = 0
                    m_P190Offset.YOffset = 0
                    m_P190Offset.ZOffset = 0

                    m_HaveOffset = False
                Else
                    m_P190Offset.XOffset = ConvertToDouble(sTemp(0))
                    m_P190Offset.YOffset = ConvertToDouble(sTemp(1))
                    m_P190Offset.ZOffset = ConvertToDouble(sTemp(2))
                End If

                sTemp = Split(GetRegKey(sSlot & "P1180", "", strProberType), CTAB)
                If (sTemp Is Nothing) = True Or (sTemp.Length = 3) = False Then
                    m_P1180Offset.XOffset = 0
                    m_P1180Offset.YOffset = 0
                    m_P1180Offset.ZOffset = 0

                    m_HaveOffset = False
                Else
                    m_P1180Offset.XOffset = ConvertToDouble(sTemp(0))
                    m_P1180Offset.YOffset = ConvertToDouble(sTemp(1))
                    m_P1180Offset.ZOffset = ConvertToDouble(sTemp(2))
                End If

                sTemp = Split(GetRegKey(sSlot & "P1270", "", strProberType), CTAB)
                If (sTemp Is Nothing) = True Or (sTemp.Length = 3) = False Then
                    m_P1270Offset.XOffset = 0
                    m_P1270Offset.YOffset = 0
                    m_P1270Offset.ZOffset = 0

                    m_HaveOffset = False
                Else
                    m_P1270Offset.XOffset = ConvertToDouble(sTemp(0))
                    m_P1270Offset.YOffset = ConvertToDouble(sTemp(1))
                    m_P1270Offset.ZOffset = ConvertToDouble(sTemp(2))
                End If

                sTemp = Split(GetRegKey(sSlot & "P20", "", strProberType), CTAB)
                If (sTemp Is Nothing) = True Or (sTemp.Length = 3) = False Then
                    m_P20Offset.XOffset = 0
                    m_P20Offset.YOffset = 0
                    m_P20Offset.ZOffset = 0

                    m_HaveOffset = False
                Else
                    m_P20Offset.XOffset = ConvertToDouble(sTemp(0))
                    m_P20Offset.YOffset = ConvertToDouble(sTemp(1))
                    m_P20Offset.ZOffset = ConvertToDouble(sTemp(2))
                End If

                sTemp = Split(GetRegKey(sSlot & "P290", "", strProberType), CTAB)
                If (sTemp Is Nothing) = True Or (sTemp.Length = 3) = False Then
                    m_P290Offset.XOffset = 0
                    m_P290Offset.YOffset = 0
                    m_P290Offset.ZOffset = 0

                    m_HaveOffset = False
                Else
                    m_P290Offset.XOffset = ConvertToDouble(sTemp(0))
                    m_P290Offset.YOffset = ConvertToDouble(sTemp(1))
                    m_P290Offset.ZOffset = ConvertToDouble(sTemp(2))
                End If

                sTemp = Split(GetRegKey(sSlot & "P2180", "", strProberType), CTAB)
                If (sTemp Is Nothing) = True Or (sTemp.Length = 3) = False Then
                    m_P2180Offset.XOffset = 0
                    m_P2180Offset.YOffset = 0
                    m_P2180Offset.ZOffset = 0

                    m_HaveOffset = False
                Else
                    m_P2180Offset.XOffset = ConvertToDouble(sTemp(0))
                    m_P2180Offset.YOffset = ConvertToDouble(sTemp(1))
                    m_P2180Offset.ZOffset = ConvertToDouble(sTemp(2))
                End If

                sTemp = Split(GetRegKey(sSlot & "P2270", "", strProberType), CTAB)
                If (sTemp Is Nothing) = True Or (sTemp.Length = 3) = False Then
                    m_P2270Offset.XOffset = 0
                    m_P2270Offset.YOffset = 0
                    m_P2270Offset.ZOffset = 0

                    m_HaveOffset = False
                Else
                    m_P2270Offset.XOffset = ConvertToDouble(sTemp(0))
                    m_P2270Offset.YOffset = ConvertToDouble(sTemp(1))
                    m_P2270Offset.ZOffset = ConvertToDouble(sTemp(2))
                End If
            End If

            ' Shown on both paths; the positional offsets are stored but not displayed here.
            DisplayDeltaOffsets(m_XYZOffsetDelta.XOffset, m_XYZOffsetDelta.YOffset, m_XYZOffsetDelta.ZOffset)
            sTemp = Nothing
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the entry of the Prober name table selected by the third tab-separated field of the
    ''' hardware defaults. An index above the table's top falls back to entry 0; for example, with
    ''' three entries a stored 5 yields Prober(0). A negative index, or too few fields, raises, and
    ''' the Catch reports it and returns Nothing.
    ''' </summary>
    Public Function GetProberType() As String
        Try
            Dim iProber As Integer
            Dim HardwareDefaults() As String

            HardwareDefaults = Split(g_Defaults.GetHardwareDefaults(), CTAB)

            ' Converted through Double first, so a field stored with a decimal part still yields
            ' an integer index.
            iProber = ConvertToInteger(ConvertToDouble(HardwareDefaults(2)))
            If iProber > Prober.Length - 1 Then iProber = 0
            GetProberType = Prober(iProber)
        Catch ex As System.Exception
            DisplayException(ex)
            GetProberType = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same scheme as GetProberType, but uses the sixth field of the hardware defaults to index the
    ''' serial port name table, again falling back to entry 0 when the index is above the top.
    ''' </summary>
    Public Function GetProberPort() As String
        Try
            Dim iProberPort As Integer
            Dim HardwareDefaults() As String

            HardwareDefaults = Split(g_Defaults.GetHardwareDefaults(), CTAB)

            iProberPort = ConvertToInteger(ConvertToDouble(HardwareDefaults(5)))
            If iProberPort > ProberSerialPort.Length - 1 Then iProberPort = 0
            GetProberPort = ProberSerialPort(iProberPort)
        Catch ex As System.Exception
            DisplayException(ex)
            GetProberPort = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads both heads' XY and Z from the prober and displays one head's position depending on the
    ''' selected camera. It returns False after showing a critical message when either query reports
    ''' an error, and True otherwise. It also returns True, without displaying, when g_Dorrovel is
    ''' Nothing. With no prober object all values stay 0 and zeros are shown.
    ''' </summary>
    Public Function GetXYZPosition() As Boolean
        Dim dX As Double = 0, dY As Double = 0, dZ As Double = 0, d2X As Double = 0, d2Y As Double = 0, d2Z As Double = 0
        Dim iReturn As Prober.ProberError

        Try
            If (g_Dorrovel Is Nothing) = False Then
                If (g_Prober Is Nothing) = False Then
                    ' XY is queried before Z, and an XY error returns before the Z query is made.
                    iReturn = g_Prober.QueryXYXY(dX, dY, d2X, d2Y)
                    If iReturn <> TaltaRio.Prober.ProberError.peNone Then
                        DisplayMessage(g_Prober.ErrorMessage(iReturn), MsgBoxStyle.Critical, _
                                "Prober Get XYZ Position XY")
                        Return False
                    End If

                    iReturn = g_Prober.QueryZZ(dZ, d2Z)
                    If iReturn <> TaltaRio.Prober.ProberError.peNone Then
                        DisplayMessage(g_Prober.ErrorMessage(iReturn), MsgBoxStyle.Critical, _
                                "Prober Get XYZ Position Z")
                        Return False
                    End If
                End If

                ' Camera 0 displays the first head's XY; any other camera displays the second
                ' head's XY. Both Z values are passed in each case.
                Dim nCamera As Integer = GetCamera()
                If nCamera = 0 Then
                    ' On this tab the second head's Z is shown as 0 while the first head is
                    ' displayed.
                    If TabControl.SelectedIndex = 8 Then   ' for pre-alignment
                        d2Z = 0
                    End If
                    ' Each value goes through ConvertUOM with the current unit setting and
                    ' "Microns" before display.
                    DisplayXYZPosition(g_Dorrovel.ConvertUOM(dX, g_Dorrovel.m_UnitOfMeasure, "Microns"), _
                           g_Dorrovel.ConvertUOM(dY, g_Dorrovel.m_UnitOfMeasure, "Microns"), _
                           g_Dorrovel.ConvertUOM(dZ, g_Dorrovel.m_UnitOfMeasure, "Microns"), _
                           g_Dorrovel.ConvertUOM(d2Z, g_Dorrovel.m_UnitOfMeasure, "Microns"), nCamera)
                Else
                    ' Mirror of the camera-0 case: on this tab the first head's Z is zeroed while
                    ' the second head is displayed.
                    If TabControl.SelectedIndex = 8 Then   ' for pre-alignment
                        dZ = 0
                    End If
                    DisplayXYZPosition(g_Dorrovel.ConvertUOM(d2X, g_Dorrovel.m_UnitOfMeasure, "Microns"), _
                       g_Dorrovel.ConvertUOM(d2Y, g_Dorrovel.m_UnitOfMeasure, "Microns"), _
                       g_Dorrovel.ConvertUOM(dZ, g_Dorrovel.m_UnitOfMeasure, "Microns"), _
                       g_Dorrovel.ConvertUOM(d2Z, g_Dorrovel.m_UnitOfMeasure, "Microns"), nCamera)
                End If
            End If

            Return True
        Catch ex As System.Exception
            DisplayException(ex)
            Return False
        End Try
    End Function

#End Region

#End Region

#Region "Prober Form Events"

#Region "Prober Load and Unload Events"
    ''' <summary>
    ''' Builds the prober panel when the form loads; a failure there is reported and the form still
    ''' opens.
    ''' </summary>
    Private Sub frmProber_Load(ByVal sender As System.Object, _
                         ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            InitProberPane()
        Catch ex As System.Exception
            DisplayException(ex)
        End Try
    End Sub


#End Region

#End Region
End Class
