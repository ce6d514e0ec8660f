Option Strict Off
Option Explicit On

Imports HWVDBDatabase
Imports System.Globalization
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Partial Friend Class EvreniaFile
	
    Public Enum RecordFields
        eRecordID = 1
        eBoardID = 2
        eRefDes = 3
        eComponentType = 4
        eGeometryName = 5
        ePartNumber = 6
        eBoundaryScan = 7
        eComponentPackage = 8
        eComponentValue = 9
        eComponentPTol = 10
        eComponentNTol = 11
        eNumberOfPins = 12
        eCenterX = 13
        eCenterY = 14
        eRotation = 15
        eComponentside = 16
        eComponentHeight = 17
        eComponentTest = 18
        ePinNumber = 19
        ePinName = 20
        ePinAccessSurface = 21
        eNetName = 22
        eNetPotential = 23
        ePinFunction = 24
        ePinDirection = 25
        ePinX = 26
        ePinY = 27
        ePadX = 28
        ePadY = 29
        ePadShape = 30
        ePinTechnology = 31
        eDrillSize = 32
        eComment = 33
    End Enum

    Public Enum InfoFields
        eFileType = 1
        eProgram = 2
        eVersion = 3
        ePanelName = 4
        eSourceFileName = 5
        ePanelLength = 6
        ePanelWidth = 7
        eFileDate = 8
        eFileTime = 9
        eUnits = 10
    End Enum

    Public Enum BoardSides
        EvreniaTop
        EvreniaBottom
        EvreniaNone
        EvreniaBoth
    End Enum

    Public Enum OutputTypes
        EvreniaComponent
        EvreniaNet
    End Enum

    Private Structure NetNameID
        Public sNetName As String
        Public sId As String
        Public iNumberOfPins As Short
    End Structure

    ''' <summary>
    ''' Starts at True, then applies the include-only list (when ExportIncludedComponentNets is set)
    ''' and then the exclude list (when ExportExcludedNets is set), so exclusion wins. Example:
    ''' include {"GND","VCC"}, exclude {"VCC"}, both flags on: "VCC" becomes True, then False.
    ''' </summary>
    Private Function IncludeNet(ByVal sNetName As String) As Boolean

        Dim vExclude As Object
        Dim sExclude As String

        Try

            IncludeNet = True
            If Me.ExportIncludedComponentNets Then
                IncludeNet = False
                ' Elements are read as Object and turned into strings with CStr, and each is
                ' compared with plain string equality. If the matching array is Nothing while its
                ' flag is set, For Each throws and the catch returns False.
                For Each vExclude In IncludeOnlyNets
                    sExclude = CStr(vExclude)
                    If sExclude = sNetName Then
                        IncludeNet = True
                        Exit For
                    End If
                Next
            End If

            ' Runs after the include-only check so that a listed exclusion always overrides an
            ' inclusion.
            If Me.ExportExcludedNets Then
                For Each vExclude In ExcludeNets
                    sExclude = CStr(vExclude)
                    If sExclude = sNetName Then
                        IncludeNet = False
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception

            ' Any failure leaves the net out rather than in.
            DisplayError("LanmeRo", "Evrenia File Include Net")
            IncludeNet = False

        End Try

    End Function

    ''' <summary>
    ''' Appends the text to ResultsObject and selects the new last item so the list scrolls to it.
    ''' It then repaints at once, so progress shows during long loops, and copies the line to
    ''' whichever of the two text streams is given.
    ''' </summary>
    Private Sub OutputStatus(ByVal sText As String, ByVal lbResults As ListBox, Optional ByVal tsTop As Scripting.TextStream = Nothing, Optional ByVal tsBottom As Scripting.TextStream = Nothing)

        Try

            ResultsObject.Items.Add(sText)
            ResultsObject.SelectedIndex = ResultsObject.Items.Count - 1
            ResultsObject.Refresh()

            If Not tsTop Is Nothing Then
                tsTop.WriteLine(sText)
            End If

            If Not tsBottom Is Nothing Then
                tsBottom.WriteLine(sText)
            End If

        Catch ex As Exception

            DisplayError("LanmeRo", "Evrenia File Output Status")

        End Try

    End Sub

    ''' <summary>
    ''' Maps a component side and device type to the side it is probed from, ignoring case through
    ''' UCase. THD parts map to the opposite side and SMD parts to the same side. Example:
    ''' ("bottom","thd") gives EvreniaTop. Any other side or type gives EvreniaNone.
    ''' </summary>
    Public Function SideToProbe(ByVal sComponentSide As String, ByVal sDeviceType As String) As BoardSides

        Try
            Select Case UCase(sComponentSide)
                Case "TOP"
                    Select Case UCase(sDeviceType)
                        Case "THD"
                            SideToProbe = BoardSides.EvreniaBottom
                        Case "SMD"
                            SideToProbe = BoardSides.EvreniaTop
                        Case Else
                            SideToProbe = BoardSides.EvreniaNone
                    End Select

                Case "BOTTOM"
                    Select Case UCase(sDeviceType)
                        Case "THD"
                            SideToProbe = BoardSides.EvreniaTop
                        Case "SMD"
                            SideToProbe = BoardSides.EvreniaBottom
                        Case Else
                            SideToProbe = BoardSides.EvreniaNone
                    End Select

                Case Else
                    SideToProbe = BoardSides.EvreniaNone

            End Select

        Catch ex As Exception

            DisplayError("LanmeRo", "Evrenia File Side To Probe")

        End Try

    End Function

	''' <summary>
	''' Searches TopNets for a point on the net named mvarCommonNet that is neither too close to nor
	''' too far from nCurrentNet, and returns it through nCommonNet, or Nothing if there is none.
	''' Returns False only when TopNets is Nothing or an error occurs. Example with minimum 0.05 and
	''' maximum 0.5: offsets (0.02, 0.3) pass, and offsets (0.01, 0.02) are rejected as too close.
	''' </summary>
	Private Function FindTopCommonNet(ByVal nCurrentNet As EvreniaNet, ByVal saRefDesPrefixOrder() As String, ByRef nCommonNet As EvreniaNet) As Boolean

		Dim nTemp As EvreniaNet
		Dim iCount As Integer

		Try

            ' Cleared first so the caller sees Nothing whenever the search is skipped or finds no
            ' match.
            nCommonNet = Nothing
            ' The search only runs for two-headed or two-pin probers without a common lead.
            ' Otherwise it reports success with no common node.
            If mvarTwoHeadedProber Or mvarTwoPinProber Then
                If Not mvarCommonLead Then
                    If Not TopNets Is Nothing Then
                        If Not saRefDesPrefixOrder Is Nothing Then
                            ' Prefixes are tried in array order as a priority list. The test
                            ' compares the prefix with the start of each candidate's pin name.
                            ' Example: {"U","R"} tries candidates on "U" parts first, then on
                            ' "R" parts.
                            For iCount = 0 To saRefDesPrefixOrder.Length - 1
                                For Each nTemp In TopNets
                                    ' Lets the form repaint and handle input while long net lists
                                    ' are scanned.
                                    System.Windows.Forms.Application.DoEvents()
                                    ' Reset on every candidate so that an inner loop ending
                                    ' without a match leaves Nothing for the check below.
                                    nCommonNet = Nothing
                                    If nTemp.NetName = mvarCommonNet Then
                                        If saRefDesPrefixOrder(iCount) = Left(nTemp.PinName, Len(saRefDesPrefixOrder(iCount))) Then
                                            ' A candidate is rejected as too close only when it is
                                            ' under gMinimumSpacing on both axes. Being near on
                                            ' one axis alone still passes.
                                            If Not (Math.Abs(nTemp.XLocation - nCurrentNet.XLocation) < gMinimumSpacing And Math.Abs(nTemp.YLocation - nCurrentNet.YLocation) < gMinimumSpacing) Then
                                                ' The maximum is checked per axis and is inclusive,
                                                ' forming a square window around the current point.
                                                If Math.Abs(nTemp.XLocation - nCurrentNet.XLocation) <= gMaximumSpacing And Math.Abs(nTemp.YLocation - nCurrentNet.YLocation) <= gMaximumSpacing Then
                                                    nCommonNet = nTemp
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                                ' Once a prefix yields a match, lower-priority prefixes are not
                                ' tried.
                                If Not nCommonNet Is Nothing Then Exit For
                            Next
                            FindTopCommonNet = True
                        Else
                            ' Without a prefix order, the first qualifying point in TopNets order
                            ' is taken.
                            For Each nTemp In TopNets
                                System.Windows.Forms.Application.DoEvents()
                                If nTemp.NetName = mvarCommonNet Then
                                    If Not (Math.Abs(nTemp.XLocation - nCurrentNet.XLocation) < gMinimumSpacing And Math.Abs(nTemp.YLocation - nCurrentNet.YLocation) < gMinimumSpacing) Then
                                        If Math.Abs(nTemp.XLocation - nCurrentNet.XLocation) <= gMaximumSpacing And Math.Abs(nTemp.YLocation - nCurrentNet.YLocation) <= gMaximumSpacing Then
                                            nCommonNet = nTemp
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                            FindTopCommonNet = True
                        End If
                    Else
                        ' No top nets loaded means the search cannot run, which is reported as
                        ' failure.
                        FindTopCommonNet = False
                    End If
                Else
                    FindTopCommonNet = True
                End If
            Else
                FindTopCommonNet = True
            End If

            ' Only a found node is reported to the results list.
            If nCommonNet Is Nothing Then
                Exit Function
            Else
                OutputStatus("Found Common Node: " & nCommonNet.PinName, ResultsObject)
            End If

		Catch ex As Exception

            ' nCommonNet keeps whatever it held when the error occurred.
            DisplayError("LanmeRo", "Evrenia File Find Top Net")
            FindTopCommonNet = False

		End Try

	End Function

	''' <summary>
	''' Same search as FindTopCommonNet, but over BottomNets and with the same prefix priority,
	''' distance window and return rules.
	''' </summary>
	Private Function FindBottomCommonNet(ByVal nCurrentNet As EvreniaNet, ByVal saRefDesPrefixOrder() As String, ByRef nCommonNet As EvreniaNet) As Boolean

		Dim nTemp As EvreniaNet
		Dim iCount As Integer

		Try

            nCommonNet = Nothing
            If mvarTwoHeadedProber Or mvarTwoPinProber Then
                If Not mvarCommonLead Then
                    If Not BottomNets Is Nothing Then
                        If Not saRefDesPrefixOrder Is Nothing Then
                            For iCount = 0 To saRefDesPrefixOrder.Length - 1
                                For Each nTemp In BottomNets
                                    System.Windows.Forms.Application.DoEvents()
                                    If nTemp.NetName = mvarCommonNet Then
                                        If saRefDesPrefixOrder(iCount) = Left(nTemp.PinName, Len(saRefDesPrefixOrder(iCount))) Then
                                            ' Combines both distance tests on one line: not closer
                                            ' than gMinimumSpacing on both axes, and within
                                            ' gMaximumSpacing on each axis, inclusive.
                                            If Not (Math.Abs(nTemp.XLocation - nCurrentNet.XLocation) < gMinimumSpacing And Math.Abs(nTemp.YLocation - nCurrentNet.YLocation) < gMinimumSpacing) And (Math.Abs(nTemp.XLocation - nCurrentNet.XLocation) <= gMaximumSpacing And Math.Abs(nTemp.YLocation - nCurrentNet.YLocation) <= gMaximumSpacing) Then
                                                nCommonNet = nTemp
                                                Exit For
                                            Else
                                                ' Only candidates on the common net with a matching
                                                ' prefix that fall outside the window reach here.
                                                ' Any other candidate leaves nCommonNet as it was.
                                                nCommonNet = Nothing
                                            End If
                                        End If
                                    End If
                                Next
                                If Not nCommonNet Is Nothing Then Exit For
                            Next
                            FindBottomCommonNet = True
                        Else
                            For Each nTemp In BottomNets
                                System.Windows.Forms.Application.DoEvents()
                                If nTemp.NetName = mvarCommonNet Then
                                    If Not (Math.Abs(nTemp.XLocation - nCurrentNet.XLocation) < gMinimumSpacing And Math.Abs(nTemp.YLocation - nCurrentNet.YLocation) < gMinimumSpacing) Then
                                        If Math.Abs(nTemp.XLocation - nCurrentNet.XLocation) <= gMaximumSpacing And Math.Abs(nTemp.YLocation - nCurrentNet.YLocation) <= gMaximumSpacing Then
                                            nCommonNet = nTemp
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                            FindBottomCommonNet = True
                        End If
                    Else
                        ' No bottom nets loaded means the search cannot run, which is reported as
                        ' failure.
                        FindBottomCommonNet = False
                    End If
                Else
                    FindBottomCommonNet = True
                End If
            Else
                FindBottomCommonNet = True
            End If

            ' A successful return with nCommonNet Nothing means no qualifying point was found or
            ' the search was skipped.
            If nCommonNet Is Nothing Then Exit Function

            OutputStatus("Found Common Node: " & nCommonNet.PinName, ResultsObject)

		Catch ex As Exception

            DisplayError("LanmeRo", "Evrenia File Find Bottom Common Net")
            FindBottomCommonNet = False

		End Try

	End Function

    ''' <summary>
    ''' Parses with the invariant culture, so "." is always the decimal separator whatever the
    ''' machine locale. Example: "1.25" gives 1.25. Nothing or "" gives 0 without an error, and
    ''' unparseable text shows an error and also gives 0.
    ''' </summary>
    Private Function GetStringValue(ByVal sNumber As String) As Double

		Try

			' Or evaluates both sides, but comparing Nothing with "" in VB does not throw because
			' Nothing compares equal to an empty string.
			If sNumber Is Nothing Or sNumber = "" Then
                GetStringValue = 0
            Else
                GetStringValue = Convert.ToDouble(sNumber, CultureInfo.InvariantCulture)
			End If

		Catch ex As Exception

            DisplayError("LanmeRo", "Evrenia File Get String Value")
            GetStringValue = 0

		End Try

	End Function

End Class

''' <summary>
''' One net point, holding its net name, pin name, X/Y location, a sequence number and an exclude
''' flag. The common-net searches read NetName, PinName, XLocation and YLocation.
''' </summary>
Friend Class EvreniaNet

	Private mvarNetName As String
	Private mvarPinName As String
	Private mvarXLocation As Double
	Private mvarYLocation As Double
	Private mvarOptomizeSequence As Integer
	''' <summary>
	''' Integer storage behind a Boolean property. With Option Strict Off, True is stored as -1, and
	''' reading turns any nonzero value back into True.
	''' </summary>
	Private mvarExclude As Integer
	
	''' <summary>
	''' Plain integer property. Its getter falls back to 0 after an error.
	''' </summary>
	Public Property OptomizeSequence() As Integer
		Get
			
			Try

				OptomizeSequence = mvarOptomizeSequence

			Catch ex As Exception

                DisplayError("LanmeRo", "Evrenia Net Get Optomize Sequence")
                OptomizeSequence = 0

			End Try
			
		End Get
		Set(ByVal Value As Integer)
			
			Try

				mvarOptomizeSequence = Value

			Catch ex As Exception

                DisplayError("LanmeRo", "Evrenia Net Let Optomize Sequence")

			End Try
			
		End Set
	End Property

	''' <summary>
	''' The search compares Y with the X axis separately against the spacing limits. Its getter
	''' falls back to 0 after an error.
	''' </summary>
	Public Property YLocation() As Double
		Get
			
			Try

				YLocation = mvarYLocation

			Catch ex As Exception

                DisplayError("LanmeRo", "Evrenia Net Get Y Location")
                YLocation = 0

			End Try
			
		End Get
		Set(ByVal Value As Double)
			
			Try

				mvarYLocation = Value

			Catch ex As Exception

                DisplayError("LanmeRo", "Evrenia Net Let Y Location")

			End Try
			
		End Set
	End Property

	''' <summary>
	''' X coordinate in the same units as YLocation and the global spacing limits.
	''' </summary>
	Public Property XLocation() As Double
		Get
			
			Try

				XLocation = mvarXLocation

			Catch ex As Exception

                DisplayError("LanmeRo", "Evrenia Net Get X Location")
                XLocation = 0

			End Try
			
		End Get
		Set(ByVal Value As Double)
			
			Try

				mvarXLocation = Value

			Catch ex As Exception

                DisplayError("LanmeRo", "Evrenia Net Let X Location")

			End Try
			
		End Set
	End Property

	''' <summary>
	''' The prefix matching in the common-net searches reads the start of this name.
	''' </summary>
	Public Property PinName() As String
		Get
			
			Try

				PinName = mvarPinName

			Catch ex As Exception

                DisplayError("LanmeRo", "Evrenia Net Get Pin Name")
                PinName = ""

			End Try
			
		End Get
		Set(ByVal Value As String)
			
			Try

				mvarPinName = Value

			Catch ex As Exception

                DisplayError("LanmeRo", "Evrenia Net Let Pin Name")

			End Try
			
		End Set
	End Property

	''' <summary>
	''' Compared by exact equality with mvarCommonNet in the common-net searches.
	''' </summary>
	Public Property NetName() As String
		Get
			
			Try

                NetName = mvarNetName

			Catch ex As Exception

                DisplayError("LanmeRo", "Evrenia Net Get Net Name")
                NetName = ""

			End Try
			
		End Get
		Set(ByVal Value As String)
			
			Try

                mvarNetName = Value

			Catch ex As Exception

                DisplayError("LanmeRo", "Evrenia Net Let Net Name")

			End Try
			
		End Set
	End Property

	''' <summary>
	''' Reads and writes through the Integer field, so values round-trip as True or False.
	''' </summary>
	Public Property Exclude() As Boolean
		Get
			
			Try

				Exclude = mvarExclude

			Catch ex As Exception

                DisplayError("LanmeRo", "Evrenia Net Get Exclude")
                Exclude = False

			End Try
			
		End Get
		Set(ByVal Value As Boolean)
			
			Try

				mvarExclude = Value

			Catch ex As Exception

                DisplayError("LanmeRo", "Evrenia Net Let Exclude")

			End Try
			
		End Set
	End Property

End Class
